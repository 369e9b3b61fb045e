Imports System.Net.Http
Imports Xunit

''' <summary>The sign-in guard and opening the page for a billed test.</summary>
Public Class PageTests

    ''' <summary>
    ''' Without a session, the page redirects to sign-in with its own address in ReturnUrl. Posting
    ''' the five session codes there brings the browser back to the same page, now showing the
    ''' patient.
    ''' </summary>
    <Fact>
    Public Sub RequestWithoutSessionSignsInAndComesBack()
        Dim browser As New Site()
        browser.Send(HttpMethod.Get, Site.PagePath("1001"))
        Assert.StartsWith("/Login.aspx?ReturnUrl=", browser.Address)
        browser.PostBack(New Dictionary(Of String, String) From {{"HoCode", "H01"}, {"LbCode", "L01"}, {"OutletCode", "O01"}, {"UserCode", "U01"}, {"UserName", "U01"}})
        Assert.Equal(Site.PagePath("1001"), browser.Address)
        Assert.Contains(">Mr. Rahul Varma</div>", browser.Html)
    End Sub

    <Fact>
    Public Sub SampleBillShowsItsHeaderFromTheDatabase()
        Dim browser As Site = Site.SignIn("U01")
        browser.Open("1001")
        ' The expected header is read from the database: the patient's alias and name, the bill
        ' number, the first test's procedure name and U01's default technician found through
        ' appuser.
        Dim row() As Object = Site.Query("SELECT p.sac_alias || ' ' || p.ptc_name, b.bm_no, pr.pdc_name, t.ltc_desc FROM bill b JOIN patient p ON p.pt_no = b.pt_no" &
                                         " JOIN testresult tr ON tr.bmc_slno = b.bmc_slno AND tr.bmc_cnt = '1' JOIN procedure pr ON pr.pd_code = tr.tsc_pdcodesub," &
                                         " appuser u JOIN labtechnician t ON t.lt_code = u.lt_code WHERE b.bmc_slno = '1001' AND u.user_code = 'U01'")(0)
        Assert.Contains("id=""DivPtName"" class=""bedshift_popup_txt2"">" & row(0).ToString() & "</div>", browser.Html)
        Assert.Contains("id=""DivBillNo"" class=""bedshift_popup_txt2"">" & row(1).ToString() & "</div>", browser.Html)
        Assert.Contains("<label id=""lblProcedure"">" & row(2).ToString() & "</label>", browser.Html)
        Assert.Equal(row(3).ToString(), browser.Value("txtDoneBy"))
        ' For U01, neither the technician box nor the provisional check box is disabled.
        Assert.DoesNotContain("disabled", browser.Element("txtDoneBy"))
        Assert.DoesNotContain("disabled", browser.Element("chkproresult"))
    End Sub

    <Fact>
    Public Sub UserWithoutRightsCannotChangeTechnicianOrMarkProvisional()
        ' The same bill opened by U02 must show both controls disabled.
        Dim browser As Site = Site.SignIn("U02")
        browser.Open("1001")
        Assert.Contains("disabled=", browser.Element("txtDoneBy"))
        Assert.Contains("disabled=", browser.Element("chkproresult"))
    End Sub

    <Fact>
    Public Sub LabParametersHideWorklistAndSampleFields()
        ' Adds an 'N', 'N' labparameter row for hospital H01 and lab L02. ON CONFLICT DO NOTHING
        ' lets the test run again without failing.
        Site.Query("INSERT INTO labparameter VALUES ('H01', 'L02', 'N', 'N') ON CONFLICT DO NOTHING")
        Dim browser As Site = Site.SignIn("U01", "L02")
        browser.Open(Site.NewBill("L02"))
        Assert.Contains("id=""DivPtName""", browser.Html)
        Assert.Null(browser.Element("DivworkList"))
        Assert.Null(browser.Element("DvSample"))
        Assert.Null(browser.Element("DivElapse"))
        ' The default sign-in on bill 1001 keeps the worklist and sample fields, which shows that
        ' the hiding follows the lab's parameters.
        browser = Site.SignIn("U01")
        browser.Open("1001")
        Assert.NotNull(browser.Element("DivworkList"))
        Assert.NotNull(browser.Element("DvSample"))
    End Sub

    <Fact>
    Public Sub VipPatientIsMarked()
        Dim bill As String = Site.NewBill()
        ' Patient type 'VI' marks the header VIP and checks the hide-result box by default.
        Site.Query("UPDATE patient SET ttc_pttype = 'VI' WHERE pt_no = @p0", bill)
        Dim browser As Site = Site.SignIn("U01")
        browser.Open(bill)
        Assert.Contains("<div id=""DivPtype"" class=""vipStyle Legend LGShadow"">VIP</div>", browser.Html)
        Assert.Contains("checked=", browser.Element("ChkHideresult"))
    End Sub

    <Fact>
    Public Sub ElapsedTimeIsColouredAgainstTheProcedureDuration()
        Dim browser As Site = Site.SignIn("U01")
        ' Three sample ages are checked: 300 expects a red background, 130 yellow, and 30 no style
        ' attribute at all.
        For Each sample As (Age As Integer, Colour As String) In {(300, "red"), (130, "yellow"), (30, Nothing)}
            browser.Open(Site.NewBill(sampleAge:=sample.Age))
            Assert.Equal(If(sample.Colour Is Nothing, Nothing, "background-color:" & sample.Colour & ";"), Site.Attribute(browser.Element("DivSampleTime"), "style"))
        Next
    End Sub

End Class
