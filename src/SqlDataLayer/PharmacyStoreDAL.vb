Imports Npgsql

Namespace Datamate.Mediware.CAS.SqlDataLayer

    ''' <summary>
    ''' The list and look-up methods run through DBHelper.GetDataTable on their own connections.
    ''' GetNextMonth, CountUnmarked, DeleteMonthStock and WriteMonthStock take the caller's open
    ''' connection, so they run in the caller's transaction.
    ''' </summary>
    Public Class PharmacyStoreDAL

        ' The month to close next: the month after the last one processed, or the opening month when none was.
        Private Const NextMonth As String = "COALESCE({1} + interval '1 month', date_trunc('month', {0}))"

        ' The columns the list binds, from the place's opening date, last month processed, type, code, name and hospital.
        Private Shared Function ListColumns(ByVal strOpenDate As String, ByVal strLastMonth As String, ByVal strType As String, ByVal strCode As String, ByVal strDesc As String, ByVal strMhCode As String) As String
            ' The arguments are SQL expressions pasted in as text, not bound values. Callers pass
            ' column names or NULL::date.
            Dim strNext As String = String.Format(NextMonth, strOpenDate, strLastMonth)
            ' There are eleven output columns, and mhc_desc is the eleventh, which the outlet
            ' query's ORDER BY 11 relies on. When no month was processed, last_date and lastMonth
            ' are empty strings. The text ends with a space, so FROM can follow directly.
            Return "SELECT " & strDesc & " AS ""OUC_DESC"", " & strCode & " AS ""OU_CODE"", '" & strType & "' AS ""Type"", " &
                "to_char(" & strOpenDate & ", 'DD/MM/YYYY HH12:MI:SS AM') AS opendate, " &
                "COALESCE(to_char(" & strLastMonth & ", 'DD/MM/YYYY HH12:MI:SS AM'), '') AS last_date, " &
                "to_char(" & strNext & ", 'DD/MM/YYYY HH12:MI:SS AM') AS process, " & strMhCode & " AS ""mhCode"", " &
                "to_char(" & strOpenDate & ", 'DD/MM/YYYY') AS open_date, COALESCE(to_char(" & strLastMonth & ", 'Mon-YYYY'), '') AS ""lastMonth"", " &
                "to_char(" & strNext & ", 'Mon-YYYY') AS ""processMonth"", Hospital.Mhc_Desc AS mhc_desc "
        End Function

        Public Function GetMonthlyStockStoreDetails(ByVal StockQuery As String) As DataTable
            ' The store list comes from Pstparam, so a store without a Pstparam row is not listed.
            ' StockQuery follows "WHERE 1 = 1 " and must be empty or begin with AND.
            Return DBHelper.GetDataTable(ListColumns("Pstparam.Psd_OpenDate", "Pstparam.Psd_LastMonth", "Store", "Pstparam.St_Code", "Store.Stc_Desc", "Pstparam.Psc_Mhcode") &
                "FROM Pstparam JOIN Store ON Store.St_Code = Pstparam.St_Code JOIN Hospital ON Hospital.Mh_Code = Pstparam.Psc_Mhcode " &
                "WHERE 1 = 1 " & StockQuery & " ORDER BY Hospital.Mhc_Desc, Store.Stc_Desc")
        End Function

        ' Outlets with a processing row (filtered by Query), then outlets never processed (filtered by OutletQuery).
        Public Function GetMonthlyStockOutletDetails(ByVal Query As String, ByVal OutletQuery As String) As DataTable
            ' Both halves use the same columns so UNION ALL can join them. The second half passes
            ' NULL::date as the last month, so an unprocessed outlet is offered its opening month.
            ' Query and OutletQuery are pasted raw, and ORDER BY 11, 1 sorts by hospital name and
            ' then by place name.
            Return DBHelper.GetDataTable(ListColumns("Outlet.Oud_OpenDate", "OutletProcess.Prd_LastMonth", "Outlet", "Outlet.Ou_Code", "Outlet.Ouc_Desc", "Outlet.Ouc_Mhcode") &
                "FROM OutletProcess JOIN Outlet ON Outlet.Ou_Code = OutletProcess.Prc_OuCode AND Outlet.Ouc_Mhcode = OutletProcess.Prc_Mhcode " &
                "JOIN Hospital ON Hospital.Mh_Code = Outlet.Ouc_Mhcode WHERE 1 = 1 " & Query & " UNION ALL " &
                ListColumns("Outlet.Oud_OpenDate", "NULL::date", "Outlet", "Outlet.Ou_Code", "Outlet.Ouc_Desc", "Outlet.Ouc_Mhcode") &
                "FROM Outlet JOIN Hospital ON Hospital.Mh_Code = Outlet.Ouc_Mhcode WHERE NOT EXISTS (SELECT 1 FROM OutletProcess " &
                "WHERE OutletProcess.Prc_OuCode = Outlet.Ou_Code AND OutletProcess.Prc_Mhcode = Outlet.Ouc_Mhcode) " & OutletQuery & " ORDER BY 11, 1")
        End Function

        ' The stores (or outlets) of a hospital ("0": all) whose name or code holds the word.
        Public Function GetStoresList(ByVal strWord As String, ByVal strMhCode As String) As DataTable
            ' A $2 of '0' skips the hospital filter. ILIKE makes the match case-blind, so "s12"
            ' finds code "S12". An empty word matches every name, and % or _ in the word act as
            ' wildcards. DISTINCT keeps a store with Pstparam rows in several hospitals to one
            ' line.
            Return DBHelper.GetDataTable("SELECT DISTINCT Store.St_Code AS code, Store.Stc_Desc AS description FROM Store JOIN Pstparam ON Pstparam.St_Code = Store.St_Code " &
                "WHERE ($2 = '0' OR Pstparam.Psc_Mhcode = $2) AND (Store.Stc_Desc ILIKE '%' || $1 || '%' OR Store.St_Code ILIKE '%' || $1 || '%') ORDER BY 2", strWord, strMhCode)
        End Function

        Public Function GetOutletsList(ByVal strWord As String, ByVal strMhCode As String) As DataTable
            ' Follows the same rules as GetStoresList, but reads Outlet alone, since each Outlet
            ' row carries its own hospital code.
            Return DBHelper.GetDataTable("SELECT DISTINCT Ou_Code AS code, Ouc_Desc AS description FROM Outlet " &
                "WHERE ($2 = '0' OR Ouc_Mhcode = $2) AND (Ouc_Desc ILIKE '%' || $1 || '%' OR Ou_Code ILIKE '%' || $1 || '%') ORDER BY 2", strWord, strMhCode)
        End Function

        ' The place's month to close next, or Nothing when the type or the place is unknown in the hospital.
        Public Function GetNextMonth(ByVal con As NpgsqlConnection, ByVal strType As String, ByVal strCode As String, ByVal strMhCode As String) As Object
            Dim strSql As String
            Select Case strType
                Case "Store"
                    ' Pstparam has at most one row for a store and hospital here. When it has
                    ' none, ExecuteScalar returns Nothing.
                    strSql = "SELECT " & String.Format(NextMonth, "Psd_OpenDate", "Psd_LastMonth") & " FROM Pstparam WHERE St_Code = $1 AND Psc_Mhcode = $2"
                Case "Outlet"
                    ' The LEFT JOIN keeps an outlet that has never been processed. Its
                    ' Prd_LastMonth is then NULL, and the opening month is used.
                    strSql = "SELECT " & String.Format(NextMonth, "Oud_OpenDate", "Prd_LastMonth") & " FROM Outlet LEFT JOIN OutletProcess " &
                        "ON Prc_OuCode = Ou_Code AND Prc_Mhcode = Ouc_Mhcode WHERE Ou_Code = $1 AND Ouc_Mhcode = $2"
                Case Else
                    ' Any other type answers Nothing without querying.
                    Return Nothing
            End Select
            ' Returns the boxed timestamp of the first of a month, or Nothing when no row matches.
            Return DBHelper.NewCommand(con, strSql, strCode, strMhCode).ExecuteScalar()
        End Function

        ' How many movements of a kind ("ISSUE", "RETURN") at the place in the month are not marked received or accepted.
        Public Function CountUnmarked(ByVal con As NpgsqlConnection, ByVal strType As String, ByVal strCode As String, ByVal strMhCode As String, ByVal dtMonth As Date, ByVal strKind As String) As Integer
            ' The range runs from the first of dtMonth up to, but not including, the first of the
            ' next month. For example, 1 Feb 2025 covers 1 Feb 00:00 through 28 Feb 23:59:59. A
            ' NULL Mv_Marked makes NOT Mv_Marked NULL, so such a row is not counted.
            Return CInt(DBHelper.NewCommand(con, "SELECT COUNT(*) FROM StockMovement WHERE Mv_Type = $1 AND Mv_Place = $2 AND Mv_Mhcode = $3 " &
                "AND Mv_Date >= $4 AND Mv_Date < $4 + interval '1 month' AND Mv_Kind = $5 AND NOT Mv_Marked", strType, strCode, strMhCode, dtMonth, strKind).ExecuteScalar())
        End Function

        ' Deletes the month's old month-end rows of the place; waits for their lock a short time only.
        Public Sub DeleteMonthStock(ByVal con As NpgsqlConnection, ByVal strType As String, ByVal strCode As String, ByVal strMhCode As String, ByVal dtMonth As Date)
            ' SET LOCAL lasts only until the enclosing transaction ends, so this needs the
            ' caller's transaction. It also stays in force for every later statement in that
            ' transaction. After 3 seconds of waiting, the DELETE fails with lock_not_available.
            DBHelper.NewCommand(con, "SET LOCAL lock_timeout = '3s'").ExecuteNonQuery()
            DBHelper.NewCommand(con, "DELETE FROM MonthStock WHERE Ms_Type = $1 AND Ms_Place = $2 AND Ms_Mhcode = $3 AND Ms_Month = $4", strType, strCode, strMhCode, dtMonth).ExecuteNonQuery()
        End Sub

        ' Writes each item's opening (last month's closing), in, out and closing for the month, and moves the last month processed on.
        Public Sub WriteMonthStock(ByVal con As NpgsqlConnection, ByVal strType As String, ByVal strCode As String, ByVal strMhCode As String, ByVal dtMonth As Date)
            ' Positive quantities count as in and negative ones as out, whatever their kind or
            ' mark. The opening is last month's closing, or 0 when there was none. For example,
            ' with +20 and -5 in January, the row is 0/20/5/15. In February, -3 then gives
            ' 15/0/3/12. An item without movements still carries its closing forward, and an item
            ' with neither a closing nor movements gets no row.
            DBHelper.NewCommand(con, "INSERT INTO MonthStock (Ms_Type, Ms_Place, Ms_Mhcode, Ms_Month, It_Code, Ms_Opening, Ms_In, Ms_Out, Ms_Closing) " &
                "SELECT $1, $2, $3, $4, It_Code, SUM(Opening), SUM(QtyIn), SUM(QtyOut), SUM(Opening) + SUM(QtyIn) - SUM(QtyOut) FROM (" &
                "SELECT It_Code, Ms_Closing AS Opening, 0 AS QtyIn, 0 AS QtyOut FROM MonthStock " &
                "WHERE Ms_Type = $1 AND Ms_Place = $2 AND Ms_Mhcode = $3 AND Ms_Month = $4 - interval '1 month' UNION ALL " &
                "SELECT It_Code, 0, GREATEST(Mv_Qty, 0), GREATEST(-Mv_Qty, 0) FROM StockMovement " &
                "WHERE Mv_Type = $1 AND Mv_Place = $2 AND Mv_Mhcode = $3 AND Mv_Date >= $4 AND Mv_Date < $4 + interval '1 month') Items GROUP BY It_Code",
                strType, strCode, strMhCode, dtMonth).ExecuteNonQuery()
            ' The store's Pstparam row already exists, since GetNextMonth found it. An outlet may
            ' have no OutletProcess row yet, so the upsert either creates it or moves it on. ON
            ' CONFLICT needs a unique constraint on those two columns.
            If strType = "Store" Then
                DBHelper.NewCommand(con, "UPDATE Pstparam SET Psd_LastMonth = $1 WHERE St_Code = $2 AND Psc_Mhcode = $3", dtMonth, strCode, strMhCode).ExecuteNonQuery()
            Else
                DBHelper.NewCommand(con, "INSERT INTO OutletProcess (Prc_OuCode, Prc_Mhcode, Prd_LastMonth) VALUES ($1, $2, $3) " &
                    "ON CONFLICT (Prc_OuCode, Prc_Mhcode) DO UPDATE SET Prd_LastMonth = EXCLUDED.Prd_LastMonth", strCode, strMhCode, dtMonth).ExecuteNonQuery()
            End If
        End Sub
    End Class
End Namespace
