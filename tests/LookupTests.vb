Imports System.Net.Http
Imports System.Text.Json
Imports Xunit

''' <summary>The list pickers' source, Lookup.ashx: the matching names of each list with their codes.</summary>
Public Class LookupTests

    ''' <summary>
    ''' Signs in first because the handler checks the session. The JSON answer is read back as
    ''' value=label strings in answer order.
    ''' </summary>
    Private Shared Function Lookup(ByVal list As String, ByVal term As String) As String()
        Dim browser As Site = Site.SignIn("U01")
        browser.Send(HttpMethod.Get, "/LabResult/Lookup.ashx?list=" & list & "&term=" & term)
        Return JsonSerializer.Deserialize(Of JsonElement())(browser.Html).Select(Function(e) e.GetProperty("value").GetString() & "=" & e.GetProperty("label").GetString()).ToArray()
    End Function

    ''' <summary>
    ''' The antibiotic term AM against '%am%' shows that the match ignores case.
    ''' </summary>
    <Theory>
    <InlineData("specimen", "ur", "SELECT sm_code || '=' || smc_desc FROM specimen WHERE smc_desc ILIKE '%ur%' ORDER BY smc_desc")>
    <InlineData("technician", "bi", "SELECT lt_code || '=' || ltc_desc FROM labtechnician WHERE ltc_desc ILIKE '%bi%' ORDER BY ltc_desc")>
    <InlineData("antibiotic", "AM", "SELECT ab_code || '=' || abc_desc FROM antibiotic WHERE abc_desc ILIKE '%am%' ORDER BY abc_desc")>
    Public Sub EachListAnswersTheMatchingNamesWithTheirCodes(ByVal list As String, ByVal term As String, ByVal expected As String)
        ' The expected list comes straight from the database with the same match and order.
        ' NotEmpty stops the test from passing on two empty lists.
        Dim rows As String() = Site.Query(expected).Select(Function(r) r(0).ToString()).ToArray()
        Assert.NotEmpty(rows)
        Assert.Equal(rows, Lookup(list, term))
    End Sub

    <Fact>
    Public Sub TermThatMatchesNothingAnswersAnEmptyList()
        ' A term that matches no name answers an empty JSON array rather than an error.
        Assert.Empty(Lookup("antibiotic", "zzq"))
    End Sub

End Class
