''' <summary>The Medicine Search jobs, through the page as the host serves it, on the rows of TestData.sql.</summary>
Public Class MedicineSearchTests
    ''' <summary>
    ''' These are the exact startup scripts the page emits for a search with no criterion and for an
    ''' empty result.
    ''' </summary>
    Private Const NoCriteria As String = "ShowError('Warning','Please enter atleast one search criteria');"
    Private Const NothingFound As String = "ShowError('Warning','No Data found.');"
    ''' <summary>
    ''' Posting the button's name=value pair is what makes the page handle a Search click.
    ''' </summary>
    Private Const Search As String = "btnSearch=Search [Alt+R]"

    <Fact>
    Public Sub OpenPage_FillsTheSevenListsAfterABlankEntry()
        Dim _site = Site.SignIn()
        Dim expected As New Dictionary(Of String, String()) From {
            {"cmbMedGroup", {"G1=ANTIBIOTICS", "G2=ANALGESICS"}}, {"cmbMedCategory", {"C1=TABLET", "C2=SYRUP"}},
            {"cmbTax", {"T1=GST 5", "T2=GST 12"}}, {"cmbUOM", {"U1=STRIP", "U2=BOTTLE"}},
            {"cmbMedType", {"MT1=ALLOPATHY", "MT2=SURGICAL"}}, {"cmbGeneric", {"CM1=AMOXICILLIN", "CM2=PARACETAMOL"}},
            {"cmbmanufacture", {"MF1=ACME PHARMA", "MF2=ZENITH LABS"}}}
        For Each list In expected
            ' Turns each option into "value=text", for example "G1=ANTIBIOTICS".
            Dim options = (From m As Match In Regex.Matches(_site.SelectHtml(list.Key), "value=""([^""]*)"">([^<]*)</option>")
                           Select m.Groups(1).Value & "=" & m.Groups(2).Value).ToList()
            Assert.Equal("=", options(0))
            ' The blank entry is skipped and both sides are sorted, so the check does not depend
            ' on the order the database returns rows in.
            Assert.Equal(list.Value.OrderBy(Function(o) o), options.Skip(1).OrderBy(Function(o) o))
        Next
    End Sub

    <Fact>
    Public Sub Search_ListsTheMatchingItemsNumberedWithTheirDescriptions()
        Dim _site = Site.SignIn()
        _site.PostBack("cmbMedGroup=G2", Search)
        Dim rows = _site.Rows()
        ' The first cell numbers the rows from 1, and rows(1) is the second row.
        Assert.Equal({"1", "2", "3"}, rows.Select(Function(r) r(0)))
        Assert.Equal({"CREPE BANDAGE", "FEVERGO 650", "O'BRIEN SYRUP"}, _site.Names())
        ' The cells follow GetMedicineList's column order: number, alias, description, group,
        ' subgroup, category, subcategory, tax, unit, type, generic and manufacturer.
        Assert.Equal({"2", "PCM650", "FEVERGO 650", "ANALGESICS", "ORAL", "TABLET", "ADULT", "GST 5", "STRIP", "ALLOPATHY", "PARACETAMOL", "ZENITH LABS"}, rows(1))
        ' Outside requisition mode the double-click hint is never shown.
        Assert.DoesNotContain("$('#lbldblclk').show();", _site.Html)
    End Sub

    <Fact>
    Public Sub OutletScope_ListsTheOutletsItemsUnlessOutletIsTicked()
        ' With Calfrom=PB and outlet OU1 signed in, only that outlet's items are listed. Ticking
        ' chkOutlet brings back all three G2 items.
        Dim _site = Site.SignIn("?Calfrom=PB")
        _site.PostBack("cmbMedGroup=G2", Search)
        Assert.Equal({"FEVERGO 650"}, _site.Names())
        _site.PostBack("cmbMedGroup=G2", "chkOutlet=on", Search)
        Assert.Equal({"CREPE BANDAGE", "FEVERGO 650", "O'BRIEN SYRUP"}, _site.Names())
    End Sub

    <Fact>
    Public Sub Clear_EmptiesTheFields()
        Dim _site = Site.SignIn()
        ' Clear is raised through __EVENTTARGET rather than a button pair. The fields are filled
        ' first so the test can see them emptied.
        _site.PostBack("cmbMedGroup=G1", "txtMedicine=AMOXY", "txtMedicineAlias=AMX", "chkMedicine=on", "__EVENTTARGET=btnClear")
        Assert.Matches("<option selected=""selected"" value="""">", _site.SelectHtml("cmbMedGroup"))
        Assert.Matches("<input name=""txtMedicine"" id=""txtMedicine"" type=""text"" value=""""", _site.Html)
        Assert.Matches("<input name=""txtMedicineAlias"" id=""txtMedicineAlias"" type=""text"" value=""""", _site.Html)
        Assert.DoesNotMatch("<input[^>]*id=""chkMedicine""[^>]*checked", _site.Html)
        Assert.Contains("$('#divSearch').hide();", _site.Html)
    End Sub

    <Fact>
    Public Sub RequisitionMode_ShowsTheDoubleClickHint()
        Dim _site = Site.SignIn("?CallFrom=Req")
        _site.PostBack("cmbMedGroup=G1", Search)
        Assert.Equal({"AMOXYCAP 500"}, _site.Names())
        Assert.Contains("$('#lbldblclk').show();", _site.Html)
    End Sub

    <Fact>
    Public Sub SessionCheck_SendsAnEmptySessionToSignInWithItsReturnUrl()
        ' A fresh client carries no session cookie, and turning off redirects lets the test see
        ' the 302 itself.
        Dim _client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False})
        Dim _response = _client.GetAsync(Site.BaseUrl & Site.PagePath & "?CallFrom=Req").Result
        Assert.Equal(HttpStatusCode.Found, _response.StatusCode)
        ' ReturnUrl is the URL-encoded raw URL, query string included.
        Assert.Equal("/stubs/Login.aspx?ReturnUrl=%2fIndent%2fIndentSearch.aspx%3fCallFrom%3dReq", _response.Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub Criteria_NameUnderThreeCharactersIsNoCriterion()
        Dim _site = Site.SignIn()
        ' Posting no fields at all gives no criterion. A two-letter name also counts as none and
        ' lists no rows.
        _site.PostBack(Search)
        Assert.Contains(NoCriteria, _site.Html)
        _site.PostBack("txtMedicine=FE", Search)
        Assert.Contains(NoCriteria, _site.Html)
        Assert.Empty(_site.Rows())
    End Sub

    <Fact>
    Public Sub Criteria_NothingFoundSaysSo()
        Dim _site = Site.SignIn()
        ' Three letters make a valid criterion that matches nothing, so the page shows the warning
        ' and hides the normal message.
        _site.PostBack("txtMedicine=ZZZ", Search)
        Assert.Contains(NothingFound, _site.Html)
        Assert.Contains("$('.divNormalMessage').hide();", _site.Html)
        Assert.Empty(_site.Rows())
    End Sub

    <Fact>
    Public Sub Criteria_MedicineAndBreakableKeepOnlyItemsMarkedY()
        Dim _site = Site.SignIn()
        ' Each PostBack sends only the hidden fields plus the pairs given, so the second search
        ' drops chkMedicine and filters on Breakable alone.
        _site.PostBack("chkMedicine=on", Search)
        Assert.Equal({"AMOXYCAP 500", "FEVERGO 650", "O'BRIEN SYRUP"}, _site.Names())
        _site.PostBack("chkBreakable=on", Search)
        Assert.Equal({"FEVERGO 650"}, _site.Names())
    End Sub

    <Fact>
    Public Sub Criteria_AQuoteInNameOrAliasDoesNoHarm()
        Dim _site = Site.SignIn()
        ' A lowercase fragment with an apostrophe still finds the uppercase name.
        _site.PostBack("txtMedicine=o'b", Search)
        Assert.Equal({"O'BRIEN SYRUP"}, _site.Names())
        _site.PostBack("txtMedicineAlias=b's", Search)
        Assert.Equal({"O'BRIEN SYRUP"}, _site.Names())
        ' The first two title attributes hold the found row's alias and name, HTML-decoded.
        Assert.Equal({"OB'S", "O'BRIEN SYRUP"}, From m As Match In Regex.Matches(_site.Html, "title='([^']*)'") Take 2 Select WebUtility.HtmlDecode(m.Groups(1).Value))
    End Sub
End Class
