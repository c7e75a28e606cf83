Imports Cylaza.Mediware.CAS.Domain
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Text

Partial Public Class IndentSearch
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState
    Dim _dt As New DataTable
    Dim _genFun As New GenFunction

    ''' <summary>
    ''' Runs on every request, postbacks included. The reset, hiding and list filling happen only on
    ''' the first load, so on postbacks the controls keep the values restored from view state and
    ''' the search handlers read what the user picked.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' CheckSession is called before any other work on every request.
            _genFun.CheckSession()
            If Not IsPostBack Then
                ClearAll()
                'visible
                divSearch.Visible = False
                ' When the Calfrom query value is "PB", the outlet name and code stored under
                ' PHOUTLET and PHCode are copied into the IndentOutlet keys. FillItems later reads
                ' IndentOutletCode to limit the search. Otherwise those keys keep whatever value
                ' the session already held.
                If Request("Calfrom") = "PB" Then
                    Session("IndentOutletName") = Session("PHOUTLET")
                    Session("IndentOutletCode") = Session("PHCode")
                End If
                FillDropdown()
            End If
        Catch ex As Exception
            ' Any failure is logged with the method name and raw URL and then swallowed, so the
            ' page still renders, possibly with lists left unfilled.
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodInfo.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Binds seven lookup lists from IndentBLL, one after another, through the shared _dt field.
    ''' Each list gets a blank item at index 0, which is then selected. FillItems treats index 0 as
    ''' "no filter", so the blank item must stay first in every list.
    ''' </summary>
    Private Sub FillDropdown()
        _dt.Clear()
        _dt = (New Cylaza.Mediware.CAS.Domain.IndentBLL).GetMedicineGroup("", "")
        cmbMedGroup.DataSource = _dt
        cmbMedGroup.DataValueField = "MG_CODE"
        cmbMedGroup.DataTextField = "MGC_DESC"
        cmbMedGroup.DataBind()
        ' The blank item is inserted after DataBind because DataBind rebuilds the item list from
        ' the data source and would drop an item added earlier.
        cmbMedGroup.Items.Insert(0, "")
        cmbMedGroup.SelectedIndex = 0

        _dt.Clear()
        _dt = (New Cylaza.Mediware.CAS.Domain.IndentBLL).GetMedicineCategory("", "")
        cmbMedCategory.DataSource = _dt
        cmbMedCategory.DataValueField = "MC_CODE"
        cmbMedCategory.DataTextField = "MCC_DESC"
        cmbMedCategory.DataBind()
        cmbMedCategory.Items.Insert(0, "")
        cmbMedCategory.SelectedIndex = 0

        _dt.Clear()
        _dt = (New Cylaza.Mediware.CAS.Domain.IndentBLL).GetTax("")
        cmbTax.DataSource = _dt
        cmbTax.DataValueField = "TX_CODE"
        cmbTax.DataTextField = "TXC_DESC"
        cmbTax.DataBind()
        cmbTax.Items.Insert(0, "")
        cmbTax.SelectedIndex = 0

        _dt.Clear()
        ' For GetTableData, the third argument is the same column bound below as the text field of
        ' each list.
        _dt = (New Cylaza.Mediware.CAS.Domain.IndentBLL).GetTableData("UOM", "", "UNC_DESC")
        cmbUOM.DataSource = _dt
        cmbUOM.DataValueField = "UN_CODE"
        cmbUOM.DataTextField = "UNC_DESC"
        cmbUOM.DataBind()
        cmbUOM.Items.Insert(0, "")
        cmbUOM.SelectedIndex = 0

        _dt.Clear()
        _dt = (New Cylaza.Mediware.CAS.Domain.IndentBLL).GetTableData("MEDTYPE", "", "MTC_DESC")
        cmbMedType.DataSource = _dt
        cmbMedType.DataValueField = "MT_CODE"
        cmbMedType.DataTextField = "MTC_DESC"
        cmbMedType.DataBind()
        cmbMedType.Items.Insert(0, "")
        cmbMedType.SelectedIndex = 0

        _dt.Clear()
        _dt = (New Cylaza.Mediware.CAS.Domain.IndentBLL).GetTableData("MEDGENCOMB", "", "CMC_DESC")
        cmbGeneric.DataSource = _dt
        cmbGeneric.DataValueField = "CM_CODE"
        cmbGeneric.DataTextField = "CMC_DESC"
        cmbGeneric.DataBind()
        cmbGeneric.Items.Insert(0, "")
        cmbGeneric.SelectedIndex = 0

        _dt.Clear()
        _dt = (New Cylaza.Mediware.CAS.Domain.IndentBLL).GetTableData("MEDMANUF", "", "MFC_DESC")
        cmbmanufacture.DataSource = _dt
        cmbmanufacture.DataValueField = "MF_CODE"
        cmbmanufacture.DataTextField = "MFC_DESC"
        cmbmanufacture.DataBind()
        cmbmanufacture.Items.Insert(0, "")
        cmbmanufacture.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' Turns the form inputs into a filter fragment, asks IndentBLL.GetMedicineList for the
    ''' matching medicines and writes them as an HTML table into divItemSearch. It also sets
    ''' divSearch visibility and queues client messages for the outcome.
    ''' </summary>
    Private Sub FillItems(Optional ByVal ItCode As String = "")
        Dim _dtblList As New DataTable()
        Dim _Where As String = ""
        Dim _sb As New StringBuilder
        Dim _rowindex As Integer = 0
        Try
            'Simple search

            If cmbMedGroup.SelectedIndex > 0 Then
                ' Every clause begins with " AND " so GetMedicineList can append the fragment
                ' after its own conditions. Single quotes are doubled, so a code such as A'B
                ' becomes 'A''B' and stays inside the literal.
                _Where &= " AND MEDGROUP.MG_CODE='" + cmbMedGroup.Value.Trim.Replace("'", "''") + "'"
            End If
            If cmbMedCategory.SelectedIndex > 0 Then
                _Where &= " AND MEDCATEGORY.MC_CODE='" + cmbMedCategory.Value.Trim.Replace("'", "''") + "'"
            End If
            If txtMedicine.Value.Length > 0 Then
                ' Name text shorter than three characters after trimming adds no clause. With "ab"
                ' as the only input the filter stays empty, and the warning below is shown.
                If txtMedicine.Value.Trim.Length >= 3 Then
                    _Where &= " AND UPPER(ITC_DESC) like '%" + txtMedicine.Value.Trim.ToUpper.Replace("'", "''") + "%'"
                End If
            End If
            ' The alias test uses the untrimmed length. An alias of "  " passes the test, trims to
            ' empty and adds LIKE '%%', which matches any alias that is not null.
            If txtMedicineAlias.Value.Length > 0 Then
                _Where &= " AND UPPER(ITC_ALIAS) like '%" + txtMedicineAlias.Value.Trim.ToUpper.Replace("'", "''") + "%'"
            End If
            ' Checkboxes only add a 'Y' condition when checked. An unchecked box does not filter
            ' for 'N'.
            If chkBreakable.Checked Then
                _Where += " AND MEDDESC.ITC_BREAKABLE='Y' "
            End If
            If chkMedicine.Checked Then
                _Where += " AND MEDDESC.ITC_MEDICINE='Y' "
            End If
            If cmbTax.SelectedIndex > 0 Then
                _Where += " AND MEDDESC.TX_CODE='" + cmbTax.Value.Trim.Replace("'", "''") + "'"
            End If
            If cmbUOM.SelectedIndex > 0 Then
                _Where += " AND MEDDESC.UN_CODE='" + cmbUOM.Value.Trim.Replace("'", "''") + "'"
            End If
            If cmbMedType.SelectedIndex > 0 Then
                _Where += " AND MEDDESC.MT_CODE='" + cmbMedType.Value.Trim.Replace("'", "''") + "'"
            End If
            If cmbmanufacture.SelectedIndex > 0 Then
                _Where += " AND MEDMANUF.MF_CODE='" + cmbmanufacture.Value.Trim.Replace("'", "''") + "'"
            End If
            If cmbGeneric.SelectedIndex > 0 Then
                _Where += " AND MEDGENCOMB.CM_CODE='" + cmbGeneric.Value.Trim.Replace("'", "''") + "'"
            End If

            ' An empty filter means no criterion was applied, so the search is refused instead of
            ' listing everything. Exit Sub inside Try still runs the Finally block.
            If _Where.Length = 0 Then
                _genFun.RunScript(Me, "ShowError('Warning','Please enter atleast one search criteria');", True)
                divSearch.Visible = False
                Exit Sub
            End If

            ' When chkOutlet is checked, an empty outlet code is passed instead of the session's
            ' IndentOutletCode.
            If chkOutlet.Checked Then
                _dtblList = (New IndentBLL).GetMedicineList(_Where, "")
            Else
                _dtblList = (New IndentBLL).GetMedicineList(_Where, Session("IndentOutletCode"))
            End If

            ' A zero-row result goes to the Else branch below, which shows "No Data found." and
            ' hides the results area.
            If _dtblList.Rows.Count > 0 Then
                divItemSearch.InnerHtml = ""
                _sb.AppendLine("<table class='CommonTable' cellspacing='0' cellpadding='4' id='tblMedicine' >")
                _sb.AppendLine("<thead>")
                _sb.AppendLine("<tr>")
                _sb.AppendLine("<th align='left' style='width:75px !important' >Sl#</th>")
                _sb.AppendLine("<th align='left' style='padding-left: 6px;' >Alias</th>")
                _sb.AppendLine("<th align='left' style='padding-left: 6px;width:300px !important;' >Name</th>")
                _sb.AppendLine("<th align='left' style='padding-left: 6px;' >Group</th>")
                _sb.AppendLine("<th align='left' style='padding-left: 6px;' >Sub Group</th>")
                _sb.AppendLine("<th align='left' style='padding-left: 6px;' >Category</th>")
                _sb.AppendLine("<th align='left' style='padding-left: 6px;' >Sub Category</th>")
                _sb.AppendLine("<th align='left' style='padding-left: 6px;' >Tax</th>")
                _sb.AppendLine("<th align='left' style='padding-left: 6px;' >UOM</th>")
                _sb.AppendLine("<th align='left' style='padding-left: 6px;  width: 12%;' >Type</th>")
                _sb.AppendLine("<th align='left' style='padding-left: 6px; margin-left: 10px;' >Generic</th>")
                _sb.AppendLine("<th align='left' style='padding-left: 6px;' >Manufacturer</th>")

                _sb.AppendLine("</tr>")
                _sb.AppendLine("</thead>")
                _sb.AppendLine("<tbody>")

                ' _rowindex numbers the rows from 1 in the order GetMedicineList returned them.
                For Each row As DataRow In _dtblList.Rows
                    _rowindex += 1
                    'sl#
                    _sb.AppendLine("<tr>")
                    'if width is 84px then breakable is not working
                    _sb.AppendLine("<td  style='width:75px !important' >" + _rowindex.ToString + "")
                    ' A hidden input in each row carries the item code next to the visible cells.
                    ' DBNull becomes "", and the value is HTML-encoded so quotes or angle brackets
                    ' cannot end the attribute early.
                    _sb.AppendLine(" <input type='hidden' id='hdnItCode' value='" & HttpUtility.HtmlEncode(If(IsDBNull(row("IT_CODE")), "", row("IT_CODE"))) & "' />")
                    _sb.AppendLine("</td>")
                    'ALIAS IT_ALIAS
                    _sb.AppendLine("<td align='left' style='width:75px !important' class='tdFix' title='" & HttpUtility.HtmlEncode(If(IsDBNull(row("ITC_ALIAS")), "", row("ITC_ALIAS"))) & "' >" & HttpUtility.HtmlEncode(If(IsDBNull(row("ITC_ALIAS")), "", row("ITC_ALIAS"))) & "")
                    ' The description is also kept in a hidden input, beside the alias cell, in
                    ' addition to the visible Name cell.
                    _sb.AppendLine(" <input type='hidden' id='hdnItDesc' value='" & HttpUtility.HtmlEncode(If(IsDBNull(row("ITC_DESC")), "", row("ITC_DESC"))) & "' />")
                    _sb.AppendLine("</td>")
                    'DESCRIPTION ITC_DESC
                    _sb.AppendLine("<td align='left' style='width:300px !important' class='tdFix' title='" & HttpUtility.HtmlEncode(If(IsDBNull(row("ITC_DESC")), "", row("ITC_DESC"))) & "' >" & HttpUtility.HtmlEncode(If(IsDBNull(row("ITC_DESC")), "", row("ITC_DESC"))) & "</td>")


                    'GROUP
                    _sb.AppendLine("<td align='left'  class='tdFix' title='" & HttpUtility.HtmlEncode(If(IsDBNull(row("MGC_DESC")), "", row("MGC_DESC"))) & "' >" & HttpUtility.HtmlEncode(If(IsDBNull(row("MGC_DESC")), "", row("MGC_DESC"))) & "</td>")
                    'SUBGROUP
                    _sb.AppendLine("<td align='left'  class='tdFix' title='" & HttpUtility.HtmlEncode(If(IsDBNull(row("SGC_DESC")), "", row("SGC_DESC"))) & "' >" & HttpUtility.HtmlEncode(If(IsDBNull(row("SGC_DESC")), "", row("SGC_DESC"))) & "</td>")
                    'category
                    _sb.AppendLine("<td align='left'  class='tdFix' title='" & HttpUtility.HtmlEncode(If(IsDBNull(row("MCC_DESC")), "", row("MCC_DESC"))) & "' >" & HttpUtility.HtmlEncode(If(IsDBNull(row("MCC_DESC")), "", row("MCC_DESC"))) & "</td>")
                    'subcategory
                    _sb.AppendLine("<td align='left'  class='tdFix' title='" & HttpUtility.HtmlEncode(If(IsDBNull(row("SCC_DESC")), "", row("SCC_DESC"))) & "' >" & HttpUtility.HtmlEncode(If(IsDBNull(row("SCC_DESC")), "", row("SCC_DESC"))) & "</td>")

                    'tax
                    _sb.AppendLine("<td align='left'  class='tdFix' title='" & HttpUtility.HtmlEncode(If(IsDBNull(row("TXC_DESC")), "", row("TXC_DESC"))) & "' >" & HttpUtility.HtmlEncode(If(IsDBNull(row("TXC_DESC")), "", row("TXC_DESC"))) & "</td>")
                    'uom
                    _sb.AppendLine("<td align='left'  class='tdFix' title='" & HttpUtility.HtmlEncode(If(IsDBNull(row("UNC_DESC")), "", row("UNC_DESC"))) & "' >" & HttpUtility.HtmlEncode(If(IsDBNull(row("UNC_DESC")), "", row("UNC_DESC"))) & "</td>")

                    'type
                    _sb.AppendLine("<td align='left' style='  width: 12%;'  class='tdFix' title='" & HttpUtility.HtmlEncode(If(IsDBNull(row("MTC_DESC")), "", row("MTC_DESC"))) & "' >" & HttpUtility.HtmlEncode(If(IsDBNull(row("MTC_DESC")), "", row("MTC_DESC"))) & "</td>")
                    'gen
                    _sb.AppendLine("<td align='left'  style=' margin-left: 10px;' class='tdFix' title='" & HttpUtility.HtmlEncode(If(IsDBNull(row("CMC_DESC")), "", row("CMC_DESC"))) & "' >" & HttpUtility.HtmlEncode(If(IsDBNull(row("CMC_DESC")), "", row("CMC_DESC"))) & "</td>")
                    'manu
                    _sb.AppendLine("<td align='left'  class='tdFix' title='" & HttpUtility.HtmlEncode(If(IsDBNull(row("MFC_DESC")), "", row("MFC_DESC"))) & "' >" & HttpUtility.HtmlEncode(If(IsDBNull(row("MFC_DESC")), "", row("MFC_DESC"))) & "</td>")
                    _sb.AppendLine("</tr>")
                Next
                _sb.AppendLine("</tbody>")
                _sb.AppendLine("</table>")
                ' The finished table is assigned in one step and replaces any earlier results.
                divItemSearch.InnerHtml = _sb.ToString
                divSearch.Visible = True
                ' The #lbldblclk element is shown only when the CallFrom query value is "Req".
                ' This check reads a different query key from the Calfrom key tested in Page_Load.
                If Request("CallFrom") = "Req" Then
                    _genFun.RunScript(Me, "$('#lbldblclk').show();", True)
                End If
            Else
                _genFun.RunScript(Me, "ShowError('Warning','No Data found.');", True)
                divSearch.Visible = False
            End If
        Catch ex As Exception
            ' On error, the failure is logged, the user sees "Search failed." and the results area
            ' is hidden.
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodInfo.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + HttpContext.Current.Request.RawUrl, ex, "", "")
            _genFun.RunScript(Me, "ShowError('Error','Search failed.');", True)
            divSearch.Visible = False
        Finally
            ' Finally runs on every path, including the empty-filter exit and the error case, so
            ' the .divNormalMessage element is hidden after each search attempt.
            _genFun.RunScript(Me, "$('.divNormalMessage').hide();", True)
        End Try
    End Sub
    ''' <summary>
    ''' Refresh reruns the search with the current criteria, exactly as btnMedSearch_Click does.
    ''' </summary>
    Protected Sub btnRefersh_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefersh.ServerClick
        FillItems("")
    End Sub
    Protected Sub btnClear_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.ServerClick
        ClearAll()
    End Sub
    ''' <summary>
    ''' Clears the text boxes and checkboxes and selects the blank item in each list. It hides
    ''' #divSearch and .cssNoContent only on the client. divItemSearch keeps its HTML and the lookup
    ''' lists are not rebuilt.
    ''' </summary>
    Private Sub ClearAll()
        txtMedicine.Value = String.Empty
        txtMedicineAlias.Value = String.Empty
        chkMedicine.Checked = False
        chkBreakable.Checked = False
        chkOutlet.Checked = False
        'selected index
        cmbGeneric.SelectedIndex = 0
        cmbmanufacture.SelectedIndex = 0
        cmbMedCategory.SelectedIndex = 0
        cmbMedGroup.SelectedIndex = 0
        cmbMedType.SelectedIndex = 0
        cmbTax.SelectedIndex = 0
        cmbUOM.SelectedIndex = 0
        _genFun.RunScript(Me, "$('#divSearch').hide();$('.cssNoContent').hide();", True)
    End Sub
    ''' <summary>
    ''' One handler serves both btnMedSearch and btnSearch, and each runs the same search.
    ''' </summary>
    Protected Sub btnMedSearch_Click(sender As Object, e As EventArgs) Handles btnMedSearch.Click, btnSearch.Click
        FillItems("")
    End Sub
End Class
