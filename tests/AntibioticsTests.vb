Imports Xunit

''' <summary>The antibiotics list (RptItemDetails_ItemCommand).</summary>
Public Class AntibioticsTests

    ''' <summary>
    ''' A refused add shows exactly one message and leaves the list unchanged. The tab scripts are
    ''' still registered after the refusal.
    ''' </summary>
    <Fact>
    Public Sub AddRefusesAnAntibioticNotPickedOrAlreadyAdded()
        Dim browser As Site = Site.SignIn("U01")
        browser.Open(Site.NewBill())
        browser.AddAntibiotic("", "Amikacin", "500mg")
        Assert.Equal({"Please select a valid antibiotic"}, browser.Messages())
        Assert.Contains("ActiveTab();EnableAll();loadTabs();", browser.Html)
        browser.AddAntibiotic("AB01", "Amikacin", "500mg")
        ' Each key joins code, doze and duration. A duration of 5 days appears even though only a
        ' doze was entered.
        Assert.Equal({"AB01|500mg|5 days"}, browser.Antibiotics().Keys)
        ' A second add of the same code is refused even with a different doze.
        browser.AddAntibiotic("AB01", "Amikacin", "1g")
        Assert.Equal({"Antibiotic already added"}, browser.Messages())
        Assert.Equal({"AB01|500mg|5 days"}, browser.Antibiotics().Keys)
    End Sub

    <Fact>
    Public Sub EditChangesTheRowInPlace()
        Dim browser As Site = Site.SignIn("U01")
        browser.Open(Site.NewBill())
        browser.AddAntibiotic("AB01", "Amikacin", "500mg")
        browser.AddAntibiotic("AB03", "Ceftriaxone", "1g")
        ' Antibiotics() maps each key to its row's control prefix. Posting imgEdit.x is how an
        ' image button click arrives, and the row then loads into the footer.
        browser.PostBack(New Dictionary(Of String, String) From {{browser.Antibiotics()("AB01|500mg|5 days") & "$imgEdit.x", "5"}})
        Assert.Equal("Amikacin", browser.Value("txtantbioticsname"))
        Assert.Equal("500mg", browser.Value("txtdoze"))
        ' Adding from the footer while editing replaces the row in place, so AB01 keeps first
        ' place with its new doze.
        browser.PostBack(New Dictionary(Of String, String) From {{browser.Footer("txtdoze"), "750mg"}, {browser.Footer("imgAdd") & ".x", "5"}})
        Assert.Equal({"AB01|750mg|5 days", "AB03|1g|5 days"}, browser.Antibiotics().Keys)
    End Sub

    <Fact>
    Public Sub DeleteDropsAnUnsavedRowAndHidesASavedOneUntilSaveRemovesIt()
        Dim bill As String = Site.NewBill()
        Dim browser As Site = Site.SignIn("U01")
        browser.Open(bill)
        browser.AddAntibiotic("AB01", "Amikacin", "500mg")
        browser.Save()
        browser.AddAntibiotic("AB05", "Gentamicin", "80mg")
        ' An unsaved row disappears from the list at once.
        browser.PostBack(New Dictionary(Of String, String) From {{browser.Antibiotics()("AB05|80mg|5 days") & "$imgDelete.x", "5"}})
        Assert.Equal({"AB01|500mg|5 days"}, browser.Antibiotics().Keys)
        ' A saved row leaves the list, but its database row stays until Save deletes rows that are
        ' both saved and removed.
        browser.PostBack(New Dictionary(Of String, String) From {{browser.Antibiotics()("AB01|500mg|5 days") & "$imgDelete.x", "5"}})
        Assert.Empty(browser.Antibiotics())
        Assert.Single(Site.Query("SELECT 1 FROM microantibiotic JOIN microresult USING (mrc_slno) WHERE bmc_slno = @p0", bill))
        browser.Save()
        Assert.Empty(Site.Query("SELECT 1 FROM microantibiotic JOIN microresult USING (mrc_slno) WHERE bmc_slno = @p0", bill))
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheFooter()
        Dim browser As Site = Site.SignIn("U01")
        browser.Open(Site.NewBill())
        ' Clear is clicked with the footer filled, after which every footer field, duration
        ' included, must be empty.
        browser.PostBack(New Dictionary(Of String, String) From {{browser.Footer("txtantbioticsname"), "Amikacin"}, {browser.Footer("hidantbioticscode"), "AB01"},
                                                                 {browser.Footer("txtdoze"), "500mg"}, {browser.Footer("imgclear") & ".x", "5"}})
        For Each field As String In {"txtantbioticsname", "hidantbioticscode", "txtdoze", "txtduration"}
            Assert.Equal("", browser.Value(field))
        Next
    End Sub

End Class
