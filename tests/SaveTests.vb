Imports Xunit

''' <summary>Save (ValidatePage, the date checks and SaveMicroscopyResultEntry).</summary>
Public Class SaveTests

    <Fact>
    Public Sub SaveRefusesAnEntryWithoutTechnicianOrSpecimen()
        Dim browser As Site = Site.SignIn("U01")
        browser.Open(Site.NewBill())
        browser.Save(New Dictionary(Of String, String) From {{"HidDoneby", ""}})
        Assert.Equal({"Please select a valid technician"}, browser.Messages())
        ' The technician is restored here, and the specimen code that Save fills in is blanked.
        browser.Save(New Dictionary(Of String, String) From {{"HidDoneby", "LT01"}, {"hidSpecimenCode", ""}})
        Assert.Equal({"Please select a valid specimen from list"}, browser.Messages())
    End Sub

    <Fact>
    Public Sub SaveChecksTheDatesAndTakesAnEmptyCollectionDate()
        Dim browser As Site = Site.SignIn("U01")
        browser.Open(Site.NewBill())
        ' The bill date is read from the text of DivBillDate, in dd/MM/yyyy form.
        Dim billDate As String = Text.RegularExpressions.Regex.Match(browser.Html, "id=""DivBillDate""[^>]*>([^<]*)<").Groups(1).Value
        ' A date one day before the bill date, such as 19/12/2026 for a bill of 20/12/2026, is
        ' refused.
        browser.Save(New Dictionary(Of String, String) From {{"txtDateReceived", Date.ParseExact(billDate, "dd/MM/yyyy", Nothing).AddDays(-1).ToString("dd/MM/yyyy")}})
        Assert.Equal({"Received date should be grater than billed date"}, browser.Messages())
        ' 31 February does not exist, so the invalid-date message comes instead of the comparison.
        browser.Save(New Dictionary(Of String, String) From {{"txtDateReceived", "31/02/2026"}})
        Assert.Equal({"Please enter a valid received date"}, browser.Messages())
        ' The received date is valid here, so only the dash-separated collection date causes the
        ' refusal.
        browser.Save(New Dictionary(Of String, String) From {{"txtDateReceived", billDate}, {"txtDateCollection", "19-12-2026"}})
        Assert.Equal({"Please enter a valid collection date"}, browser.Messages())
        browser.Save(New Dictionary(Of String, String) From {{"txtDateReceived", billDate}, {"txtDateCollection", ""}})
        Assert.Equal({"Data saved successfully"}, browser.Messages())
        ' An empty collection date is stored as empty, since the page after saving shows it blank.
        Assert.Equal("", browser.Value("txtDateCollection"))
    End Sub

    <Fact>
    Public Sub SaveStoresTheEntryItsFlagsAndAntibioticsAndASecondSaveUpdatesIt()
        Dim bill As String = Site.NewBill()
        Dim browser As Site = Site.SignIn("U01")
        browser.Open(bill)
        ' The added row lives in the form that this postback returns, so the following Save
        ' carries it along.
        browser.AddAntibiotic("AB03", "Ceftriaxone", "1g")
        browser.Save(New Dictionary(Of String, String) From {{"txtLabNo", "LN-1"}, {"txtDateReceived", "20/12/2026"}, {"txtDateCollection", "19/12/2026 09:15:00 AM"},
                                                              {"txtClinData", "Fever 5 days"}, {"txtReport2", "Salmonella typhi O 1:160"}, {"ChkHideresult", "on"}, {"chkproresult", "on"}})
        Assert.Equal({"Data saved successfully"}, browser.Messages())
        ' Exactly one joined row is expected, so one microresult and one antibiotic row were
        ' written. The technician LT01 comes from the page's own form. With the hide box ticked,
        ' tsc_resulthide is Y, and tsc_checked reads P after this save.
        Assert.Equal({"SP01|LT01|Y|P|Y|AB03 1g"}, Site.Query(
            "SELECT m.sm_code || '|' || m.mrc_done || '|' || tr.tsc_resulthide || '|' || tr.tsc_checked || '|' || tr.tsc_entrydone || '|' || ma.ab_code || ' ' || ma.doze" &
            " FROM microresult m JOIN testresult tr ON tr.bmc_slno = m.bmc_slno AND tr.bmc_cnt = m.bmc_cnt JOIN microantibiotic ma ON ma.mrc_slno = m.mrc_slno" &
            " WHERE m.bmc_slno = @p0", bill).Select(Function(r) r(0).ToString()))
        ' The page is opened afresh, so the values checked below come back from the database and
        ' not from the posted form.
        browser.Open(bill)
        Assert.Equal("LN-1", browser.Value("txtLabNo"))
        Assert.Equal("20/12/2026", browser.Value("txtDateReceived"))
        Assert.Equal("19/12/2026 09:15:00 AM", browser.Value("txtDateCollection"))
        Assert.Equal("Blood", browser.Value("txtSpecimen"))
        Assert.Contains(">Fever 5 days</textarea>", browser.Html)
        Assert.Contains(">Salmonella typhi O 1:160</textarea>", browser.Html)
        Assert.Contains("checked=", browser.Element("ChkHideresult"))
        Assert.Contains("checked=", browser.Element("chkproresult"))
        ' The duration "5 days" is the one AddAntibiotic fills in.
        Assert.Equal({"AB03|1g|5 days"}, browser.Antibiotics().Keys)
        browser.Save(New Dictionary(Of String, String) From {{"txtLabNo", "LN-2"}})
        ' A single row carrying LN-2 shows that the second save updated the entry rather than
        ' adding another one.
        Assert.Equal({"LN-2"}, Site.Query("SELECT mrc_labno FROM microresult WHERE bmc_slno = @p0", bill).Select(Function(r) r(0).ToString()))
    End Sub

    <Fact>
    Public Sub SaveRefusesAVerifiedResult()
        Dim bill As String = Site.NewBill()
        ' A tsc_checked of Y marks the test as verified. Saving is then refused, and no
        ' microresult row is written.
        Site.Query("UPDATE testresult SET tsc_checked = 'Y' WHERE bmc_slno = @p0", bill)
        Dim browser As Site = Site.SignIn("U01")
        browser.Open(bill)
        browser.Save()
        Assert.Equal({"Cannot save the result, Widal Test is already verified"}, browser.Messages())
        Assert.Empty(Site.Query("SELECT 1 FROM microresult WHERE bmc_slno = @p0", bill))
    End Sub

End Class
