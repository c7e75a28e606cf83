Imports Npgsql

Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>Reads the indent masters and the medicine list from the database.</summary>
    Public Class IndentBLL

        ''' <summary>
        ''' The filter and sort text is passed on unchanged to GetTableData, where an empty string
        ''' leaves out that clause.
        ''' </summary>
        Public Function GetMedicineGroup(ByVal Where As String, ByVal OrderBy As String) As DataTable
            Return GetTableData("MEDGROUP", Where, OrderBy)
        End Function

        Public Function GetMedicineCategory(ByVal Where As String, ByVal OrderBy As String) As DataTable
            Return GetTableData("MEDCATEGORY", Where, OrderBy)
        End Function

        ''' <summary>
        ''' The empty OrderBy leaves out ORDER BY, so tax rows come back in whatever order the
        ''' database returns them.
        ''' </summary>
        Public Function GetTax(ByVal Where As String) As DataTable
            Return GetTableData("TAX", Where, "")
        End Function

        ''' <summary>
        ''' Builds "SELECT * FROM Table", then adds " WHERE Where" and " ORDER BY OrderBy" only when
        ''' each is non-empty. For example, ("TAX", "TX_CODE = 'T1'", "") gives "SELECT * FROM TAX
        ''' WHERE TX_CODE = 'T1'". In VB a Nothing string compares equal to "", so Nothing also
        ''' leaves out the clause.
        ''' </summary>
        Public Function GetTableData(ByVal Table As String, ByVal Where As String, ByVal OrderBy As String) As DataTable
            Dim _sql As String = "SELECT * FROM " & Table
            If Where <> "" Then _sql &= " WHERE " & Where
            If OrderBy <> "" Then _sql &= " ORDER BY " & OrderBy
            Return Fill(New NpgsqlCommand(_sql))
        End Function

        ''' <summary>The items matching the page's where fragment (" AND ..."); an outlet code limits them to that outlet's items.</summary>
        Public Function GetMedicineList(ByVal Where As String, ByVal OutletCode As String) As DataTable
            Dim _cmd As New NpgsqlCommand()
            ' "WHERE 1 = 1" lets the caller's fragment begin with " AND ...", and an empty
            ' fragment matches every item. LEFT JOINs keep items whose codes have no master row;
            ' those description columns come back null.
            Dim _sql As String = "SELECT MEDDESC.IT_CODE, ITC_ALIAS, ITC_DESC, MGC_DESC, SGC_DESC, MCC_DESC, SCC_DESC," &
                " TXC_DESC, UNC_DESC, MTC_DESC, CMC_DESC, MFC_DESC FROM MEDDESC" &
                " LEFT JOIN MEDGROUP ON MEDGROUP.MG_CODE = MEDDESC.MG_CODE" &
                " LEFT JOIN MEDSUBGROUP ON MEDSUBGROUP.SG_CODE = MEDDESC.SG_CODE" &
                " LEFT JOIN MEDCATEGORY ON MEDCATEGORY.MC_CODE = MEDDESC.MC_CODE" &
                " LEFT JOIN MEDSUBCATEGORY ON MEDSUBCATEGORY.SC_CODE = MEDDESC.SC_CODE" &
                " LEFT JOIN TAX ON TAX.TX_CODE = MEDDESC.TX_CODE" &
                " LEFT JOIN UOM ON UOM.UN_CODE = MEDDESC.UN_CODE" &
                " LEFT JOIN MEDTYPE ON MEDTYPE.MT_CODE = MEDDESC.MT_CODE" &
                " LEFT JOIN MEDGENCOMB ON MEDGENCOMB.CM_CODE = MEDDESC.CM_CODE" &
                " LEFT JOIN MEDMANUF ON MEDMANUF.MF_CODE = MEDDESC.MF_CODE" &
                " WHERE 1 = 1" & Where
            If Not String.IsNullOrEmpty(OutletCode) Then
                ' This goes after the caller's fragment so both filters apply together. The outlet
                ' code is sent as a bound parameter.
                _sql &= " AND MEDDESC.IT_CODE IN (SELECT IT_CODE FROM OUTLETITEMS WHERE OU_CODE = @OutletCode)"
                _cmd.Parameters.AddWithValue("OutletCode", OutletCode)
            End If
            ' ORDER BY has to come last, so it is added only after the optional outlet clause.
            _cmd.CommandText = _sql & " ORDER BY ITC_DESC"
            Return Fill(_cmd)
        End Function

        ''' <summary>
        ''' Each call opens its own connection from the "Indent" connection string, so callers only
        ''' supply the SQL text and parameters. The adapter opens and closes the connection itself,
        ''' and the Using blocks dispose of it even when Fill throws. Errors reach the caller.
        ''' </summary>
        Private Function Fill(ByVal Command As NpgsqlCommand) As DataTable
            Dim _dt As New DataTable
            Using _con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("Indent").ConnectionString)
                Command.Connection = _con
                Using _da As New NpgsqlDataAdapter(Command)
                    _da.Fill(_dt)
                End Using
            End Using
            Return _dt
        End Function
    End Class
End Namespace
