Imports System.Net.Http
Imports Xunit

''' <summary>Print and View Previous, and the rules on which results go to the preview.</summary>
Public Class PrintTests

    Private Shared Sub SetResult(ByVal bill As String, ByVal cnt As String, ByVal entered As String, Optional ByVal hidden As String = "N", Optional ByVal printed As String = "N")
        Site.Query("UPDATE testresult SET tsc_entrydone = @p2, tsc_resulthide = @p3, tsc_printed = @p4 WHERE bmc_slno = @p0 AND bmc_cnt = @p1", bill, cnt, entered, hidden, printed)
    End Sub

    ''' <summary>The rows that the preview lists, each as "bill no|procedure|sub-code|report type|sample no".</summary>
    Private Shared Function Preview(ByVal browser As Site, ByVal path As String) As String()
        ' The request goes through the same signed-in client, so its cookies go with it, as they
        ' would for the preview window the page opens.
        Dim html As String = browser.Send(HttpMethod.Get, "/LabResult/" & path)
        ' Only rows written on one line as <tr><td>…</td></tr> match, because . does not match a
        ' line break. The cells are joined with "|", so <tr><td>B-T12</td><td>SER01</td></tr>
        ' gives "B-T12|SER01".
        Return Text.RegularExpressions.Regex.Matches(html, "<tr><td>(.*?)</td></tr>").Select(Function(m) m.Groups(1).Value.Replace("</td><td>", "|")).ToArray()
    End Function

    <Fact>
    Public Sub PrintSendsTheSavedResultToThePreview()
        Dim bill As String = Site.NewBill()
        Dim browser As Site = Site.SignIn("U01")
        browser.Open(bill)
        ' Saving first makes the opened test entry-done, so Print has a result to send.
        browser.Save()
        browser.Click("btnPrint")
        Assert.Contains("PrintPreview('ResultPrintPreview.aspx?Page=ResultPrint');", browser.Html)
        ' The bill number is "B-" plus the bill, and the sample number is the bill itself, because
        ' NewBill builds them that way. SER01 and report type C come from the tests copied from
        ' bill 1001.
        Assert.Equal({"B-" & bill & "|SER01|SER01|C|" & bill}, Preview(browser, "ResultPrintPreview.aspx?Page=ResultPrint"))
    End Sub

    <Fact>
    Public Sub HiddenResultGoesToThePreviewOnlyForAUserWithTheRight()
        Dim bill As String = Site.NewBill()
        ' The result is entered but hidden. U02, who has no rights, is refused, while U01 gets the
        ' preview.
        SetResult(bill, "1", "Y", hidden:="Y")
        Dim browser As Site = Site.SignIn("U02")
        browser.Open(bill)
        browser.Click("btnPrint")
        Assert.Equal({"Sorry you have no permission to view hidden or blocked results"}, browser.Messages())
        browser = Site.SignIn("U01")
        browser.Open(bill)
        browser.Click("btnPrint")
        Assert.Contains("PrintPreview('ResultPrintPreview.aspx?Page=ResultPrint');", browser.Html)
    End Sub

    <Fact>
    Public Sub BlockedResultIsLeftOut()
        Dim bill As String = Site.NewBill()
        ' Printed "B" marks the result blocked. Even U01, who has every right, is refused, so a
        ' blocked result is handled differently from a hidden one.
        SetResult(bill, "1", "Y", printed:="B")
        Dim browser As Site = Site.SignIn("U01")
        browser.Open(bill)
        browser.Click("btnPrint")
        Assert.Equal({"Sorry you have no permission to view hidden or blocked results"}, browser.Messages())
    End Sub

    <Fact>
    Public Sub PrintWithoutEntryCompletedResultSaysSo()
        Dim bill As String = Site.NewBill()
        ' Only test 2 is entered, while the page is opened on test 1. Print still finds nothing,
        ' so it looks at the opened test rather than the whole bill.
        SetResult(bill, "2", "Y")
        Dim browser As Site = Site.SignIn("U01")
        browser.Open(bill)
        browser.Click("btnPrint")
        Assert.Equal({"No entry completed results found"}, browser.Messages())
    End Sub

    <Fact>
    Public Sub ViewPreviousSendsEveryEnteredResultOfTheBill()
        Dim bill As String = Site.NewBill()
        Dim browser As Site = Site.SignIn("U01")
        browser.Open(bill)
        browser.Click("btnViewpreResult")
        Assert.Equal({"No result found"}, browser.Messages())
        SetResult(bill, "1", "Y")
        SetResult(bill, "2", "Y")
        ' The second click posts back the page answered by the first click, without opening the
        ' page again.
        browser.Click("btnViewpreResult")
        Assert.Contains("PrintPreview('ResultPrintPreview.aspx?Page=ResultPreview&PrintStat=N&Mode=P');", browser.Html)
        ' Both entered tests are listed in count order: SER01 with type C, then MIC01 with type M.
        Assert.Equal({"B-" & bill & "|SER01|SER01|C|" & bill, "B-" & bill & "|MIC01|MIC01|M|" & bill},
                     Preview(browser, "ResultPrintPreview.aspx?Page=ResultPreview&PrintStat=N&Mode=P"))
    End Sub

End Class
