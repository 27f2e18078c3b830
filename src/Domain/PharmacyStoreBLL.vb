Imports Datamate.Mediware.CAS.Core
Imports Datamate.Mediware.CAS.SqlDataLayer
Imports Npgsql

Namespace Datamate.Mediware.CAS.Domain

    Public Class PharmacyStoreBLL

        ''' <summary>
        ''' PharmacyStoreDAL has no instance fields, so one instance serves every call of this
        ''' object.
        ''' </summary>
        Private ReadOnly objPharmacyStoreDAL As New PharmacyStoreDAL

        Public Function GetMonthlyStockStoreDetails(ByVal StockQuery As String) As DataTable
            ' StockQuery is SQL text that the DAL pastes after its WHERE clause. It must be empty
            ' or start with AND.
            Return objPharmacyStoreDAL.GetMonthlyStockStoreDetails(StockQuery)
        End Function

        Public Function GetMonthlyStockOutletDetails(ByVal Query As String, ByVal OutletQuery As String) As DataTable
            Return objPharmacyStoreDAL.GetMonthlyStockOutletDetails(Query, OutletQuery)
        End Function

        Public Function GetStoresList(ByVal strWord As String, ByVal strMhCode As String) As DataTable
            Return objPharmacyStoreDAL.GetStoresList(strWord, strMhCode)
        End Function

        Public Function GetOutletsList(ByVal strWord As String, ByVal strMhCode As String) As DataTable
            Return objPharmacyStoreDAL.GetOutletsList(strWord, strMhCode)
        End Function

        ' "Success", or the first alert that holds for the month of processDate.
        Public Function ValidateStoreorOutlet(ByVal strCode As String, ByVal strType As String, ByVal openingDate As Date, ByVal strMhCode As String, ByVal processDate As Date) As String
            ' Months are compared, not days. For example, 17 Mar 2025 becomes 1 Mar 2025, which
            ' can equal the first-of-month timestamp that GetNextMonth returns.
            Dim dtMonth As New Date(processDate.Year, processDate.Month, 1)
            Using con As NpgsqlConnection = DBHelper.OpenConnection()
                ' GetNextMonth returns Nothing for an unknown type or place, and Date.Equals with
                ' a non-date is False, so such input counts as not the month to close.
                Dim isNextMonth As Boolean = dtMonth.Equals(objPharmacyStoreDAL.GetNextMonth(con, strType, strCode, strMhCode))
                ' Outlet checks run in this order, and the first one that holds is the answer.
                ' openingDate comes from the caller, not from the Outlet row. For example, a next
                ' month of Feb 2025 with a passed opening of 5 Mar 2025 gives AlertMsg5.
                If strType = "Outlet" Then
                    If Not isNextMonth Then Return "AlertMsg1"
                    If objPharmacyStoreDAL.CountUnmarked(con, strType, strCode, strMhCode, dtMonth, "ISSUE") > 0 Then Return "AlertMsg2"
                    If objPharmacyStoreDAL.CountUnmarked(con, strType, strCode, strMhCode, dtMonth, "RETURN") > 0 Then Return "AlertMsg3"
                    If dtMonth < New Date(openingDate.Year, openingDate.Month, 1) Then Return "AlertMsg5"
                ElseIf Not isNextMonth Then
                    Return "AlertMsg4"
                End If
            End Using
            ' Only "Store" or "Outlet" can reach this line, because any other type gets Nothing
            ' from GetNextMonth and so answers AlertMsg4.
            Return "Success"
        End Function

        ' Closes the month of every row in one transaction: "True", or the message of the first row that fails (all rolled back).
        Public Function MonthlyStockProcessing(ByVal objPharmacyStoreDto As PharmacyStoreDTO) As String
            Dim response As String = "True"
            ' Npgsql runs commands on the connection's open transaction, so every DAL call that is
            ' passed con belongs to tran. If an exception escapes, disposing tran rolls it back.
            Using con As NpgsqlConnection = DBHelper.OpenConnection(), tran As NpgsqlTransaction = con.BeginTransaction()
                ' A count mismatch sets the failure before any row is read, so the loop exits at
                ' once and nothing is written. An empty list with sCount 0 commits nothing and
                ' returns "True".
                If objPharmacyStoreDto.sCount <> objPharmacyStoreDto.MonthlyStockProcessList.Count Then response = "Invalid Entry"
                For Each objRow As PharmacyStoreDTO In objPharmacyStoreDto.MonthlyStockProcessList
                    If response <> "True" Then Exit For
                    response = ProcessMonth(con, objRow)
                Next
                ' The transaction commits only when every row returned "True". If a later row
                ' fails, the rows already written are undone: their MonthStock rows and their last
                ' month processed are both rolled back.
                If response = "True" Then tran.Commit() Else tran.Rollback()
            End Using
            Return response
        End Function

        Private Function ProcessMonth(ByVal con As NpgsqlConnection, ByVal objRow As PharmacyStoreDTO) As String
            Dim dtMonth As New Date(objRow.processdate.Year, objRow.processdate.Month, 1)
            ' This read happens inside the shared transaction. A place listed twice in one
            ' request, January and then February, therefore sees the first row's update and
            ' accepts February.
            Dim nextMonth As Object = objPharmacyStoreDAL.GetNextMonth(con, objRow.sType, objRow.OutorStoreCode, objRow.MhCode)
            If nextMonth Is Nothing Then Return "Invalid Entry"
            If Not dtMonth.Equals(nextMonth) Then
                ' For example, with January 2025 due and February asked, the message is "Incorrect
                ' Processing Date. Expected Jan-2025 for Store S1; months close in order." The
                ' invariant culture keeps "Jan" in English.
                Return "Incorrect Processing Date. Expected " & CDate(nextMonth).ToString("MMM-yyyy", Globalization.CultureInfo.InvariantCulture) &
                    " for " & objRow.sType & " " & objRow.OutorStoreCode & "; months close in order."
            End If
            ' Issues are checked before returns, so a store with both kinds unmarked gets the
            ' issue message. Outlets skip both checks here.
            If objRow.sType = "Store" Then
                If objPharmacyStoreDAL.CountUnmarked(con, objRow.sType, objRow.OutorStoreCode, objRow.MhCode, dtMonth, "ISSUE") > 0 Then Return "Store to Store Issue not marked."
                If objPharmacyStoreDAL.CountUnmarked(con, objRow.sType, objRow.OutorStoreCode, objRow.MhCode, dtMonth, "RETURN") > 0 Then Return "Store Return not marked"
            End If
            Try
                ' Clears any rows already stored for this month, so the insert that follows does
                ' not add a second set.
                objPharmacyStoreDAL.DeleteMonthStock(con, objRow.sType, objRow.OutorStoreCode, objRow.MhCode, dtMonth)
            Catch ex As PostgresException When ex.SqlState = PostgresErrorCodes.LockNotAvailable
                Return "Cannot delete from table at the moment. Please try after some time."
            End Try
            ' Writes the month and then advances the last month processed, so the next
            ' GetNextMonth answers one month later.
            objPharmacyStoreDAL.WriteMonthStock(con, objRow.sType, objRow.OutorStoreCode, objRow.MhCode, dtMonth)
            Return "True"
        End Function
    End Class
End Namespace
