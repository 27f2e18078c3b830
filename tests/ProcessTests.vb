' Jobs 6 and 7: the page methods ValidateStoreorOutlet and StoreorOutlet_Process, and the rules they rest on.
Public Class ProcessTests

    ' A page method's paramData for the rows given as (code, type, hospital, opening date, month to close).
    Private Shared Function Rows(ParamArray rowList()() As String) As Dictionary(Of String, String)
        ' Field i of every row is joined with commas in row order, so two rows give "S1,S2" as
        ' sCode.
        Dim column = Function(i As Integer) String.Join(",", rowList.Select(Function(r) r(i)))
        ' lastDate has one empty entry per row, for example "," for two rows. sCount is the true
        ' count, which a test overrides to "2" to break the count rule.
        Return New Dictionary(Of String, String) From {{"sCode", column(0)}, {"sType", column(1)}, {"mhCode", column(2)},
            {"opendate", column(3)}, {"processdate", column(4)}, {"lastDate", String.Join(",", rowList.Select(Function(r) ""))}, {"sCount", CStr(rowList.Length)}}
    End Function

    Private Shared Function Month(ByVal day As Date) As String
        ' For example, 1 Jan 2025 becomes "01/01/2025 12:00:00 AM". The invariant culture makes
        ' the marker AM or PM.
        Return day.ToString("dd/MM/yyyy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Validate(ByVal client As AppClient, ByVal ParamArray row() As String) As String
        ' Passes one row to the page method "ValidateStoreorOutlet" and returns its answer.
        Return client.PageMethod("ValidateStoreorOutlet", Rows(row))
    End Function

    Private Shared Function Closing(ByVal type As String, ByVal place As String, ByVal mhCode As String, ByVal day As Date, ByVal item As String) As String
        ' Returns one item's month-end row as "opening/in/out/closing", with the numbers rendered
        ' as in "10.000". It returns Nothing when no row exists, which Assert.Null checks.
        Return CStr(Db.Scalar("SELECT Ms_Opening || '/' || Ms_In || '/' || Ms_Out || '/' || Ms_Closing FROM MonthStock " &
                              "WHERE Ms_Type = $1 AND Ms_Place = $2 AND Ms_Mhcode = $3 AND Ms_Month = $4 AND It_Code = $5", type, place, mhCode, day, item))
    End Function

    <Fact>
    Public Sub Validate_AStoresAndAnOutletsNextMonthSucceeds()
        Dim mhCode As String = Db.Hospital("Validate")
        Dim store As String = Db.NewCode("S"), outlet As String = Db.NewCode("O")
        ' The store's last month is Feb 2025, so Mar 2025 is the month that validates.
        Db.Store(store, mhCode, #1/15/2025#, #2/1/2025#)
        ' The outlet has never been closed and opened on 15 Jan, so Jan 2025 is its month, and
        ' that is not before its opening month.
        Db.Outlet(outlet, mhCode, #1/15/2025#)
        Dim client As New AppClient(Db.NewCode("U"), mhCode)
        ' The page method is expected to answer "success" in lower case.
        Assert.Equal("success", Validate(client, store, "Store", mhCode, Month(#1/15/2025#), Month(#3/1/2025#)))
        Assert.Equal("success", Validate(client, outlet, "Outlet", mhCode, Month(#1/15/2025#), Month(#1/1/2025#)))
    End Sub

    <Fact>
    Public Sub Process_WritesTheMonthEndStockAndTheListOffersTheNextMonth()
        Dim mhCode As String = Db.Hospital("Process")
        Dim store As String = Db.NewCode("S")
        Db.Store(store, mhCode, #1/15/2025#)
        Db.Movement("Store", store, mhCode, "ITEM1", #1/20/2025#, 10)
        ' A marked issue doesn't block closing. Its -4 still counts as out, giving 0/10/4/6.
        Db.Movement("Store", store, mhCode, "ITEM1", #1/25/2025#, -4, "ISSUE", True)
        Dim client As AppClient = AppClient.SignedInWithAddRight(mhCode)
        Assert.Equal("success", client.PageMethod("StoreorOutlet_Process", Rows({store, "Store", mhCode, Month(#1/15/2025#), Month(#1/1/2025#)})))
        Assert.Equal("0.000/10.000/4.000/6.000", Closing("Store", store, mhCode, #1/1/2025#, "ITEM1"))
        Dim html As String = client.PostBack(New Dictionary(Of String, String) From {{"radType", "S"}, {"cmbDefaultHospital", mhCode}, {"btSearch", "Search"}})
        ' After closing, Jan-2025 shows as the last month closed and Feb-2025 as the one to close.
        Assert.Equal({"1|Store " & store & "|15/01/2025|Jan-2025|Feb-2025|Process " & mhCode}, AppClient.Rows(html))
    End Sub

    <Fact>
    Public Sub ValidateOutlet_SaysWhichAlertHolds()
        Dim mhCode As String = Db.Hospital("Alerts")
        Dim client As New AppClient(Db.NewCode("U"), mhCode)
        Dim outlet As String = Db.NewCode("O")
        Db.Outlet(outlet, mhCode, #1/10/2025#, #1/1/2025#)
        Dim row = {outlet, "Outlet", mhCode, Month(#1/10/2025#), Month(#2/1/2025#)}
        ' January is already closed, so asking for it again gives AlertMsg1, and so does March,
        ' which skips February.
        Assert.Equal("AlertMsg1", Validate(client, outlet, "Outlet", mhCode, Month(#1/10/2025#), Month(#1/1/2025#)))
        Assert.Equal("AlertMsg1", Validate(client, outlet, "Outlet", mhCode, Month(#1/10/2025#), Month(#3/1/2025#)))
        Db.Movement("Outlet", outlet, mhCode, "ITEM1", #2/3/2025#, 5, "ISSUE")
        Db.Movement("Outlet", outlet, mhCode, "ITEM1", #2/4/2025#, -1, "RETURN")
        ' Both an unmarked issue and an unmarked return exist in February. Issues are checked
        ' first, so AlertMsg2 comes before AlertMsg3.
        Assert.Equal("AlertMsg2", Validate(client, row))
        Db.Scalar("UPDATE StockMovement SET Mv_Marked = true WHERE Mv_Place = $1 AND Mv_Kind = 'ISSUE'", outlet)
        ' With the issue marked, only the return is left, which gives AlertMsg3.
        Assert.Equal("AlertMsg3", Validate(client, row))
        Db.Scalar("UPDATE StockMovement SET Mv_Marked = true WHERE Mv_Place = $1", outlet)
        Assert.Equal("success", Validate(client, row))
        ' February is the month due, but the opening date the request sends is 5 Mar. February
        ' falls before that month, so AlertMsg5 holds.
        Assert.Equal("AlertMsg5", Validate(client, outlet, "Outlet", mhCode, Month(#3/5/2025#), Month(#2/1/2025#)))
    End Sub

    <Fact>
    Public Sub ValidateStore_SaysAlertMsg4OrThePagesOwnErrors()
        Dim mhCode As String = Db.Hospital("StoreAlert")
        Dim store As String = Db.NewCode("S")
        Db.Store(store, mhCode, #1/15/2025#, #2/1/2025#)
        Dim client As New AppClient(Db.NewCode("U"), mhCode)
        ' The store's last month closed is February, so asking for February again gives AlertMsg4.
        Assert.Equal("AlertMsg4", Validate(client, store, "Store", mhCode, Month(#1/15/2025#), Month(#2/1/2025#)))
        ' ValidateStoreorOutlet has no "Error1" or "Error2" answer. These come from the page's own
        ' checks, on an empty opening date and on the current month.
        Assert.Equal("Error1", Validate(client, store, "Store", mhCode, "", Month(#3/1/2025#)))
        Assert.Equal("Error2", Validate(client, store, "Store", mhCode, Month(#1/15/2025#), Month(New Date(Now.Year, Now.Month, 1))))
    End Sub

    <Fact>
    Public Sub Process_RefusesWithTheRuleThatFails()
        Dim mhCode As String = Db.Hospital("Refuse")
        Dim store As String = Db.NewCode("S")
        Db.Store(store, mhCode, #1/15/2025#)
        Dim client As AppClient = AppClient.SignedInWithAddRight(mhCode)
        Dim row = {store, "Store", mhCode, Month(#1/15/2025#), Month(#1/1/2025#)}
        Dim process = Function(paramData As Dictionary(Of String, String)) client.PageMethod("StoreorOutlet_Process", paramData)
        ' A user without the Add right gets "Failure", and nothing is processed.
        Assert.Equal("Failure", New AppClient(Db.NewCode("U"), mhCode).PageMethod("StoreorOutlet_Process", Rows(row)))
        Dim miscounted = Rows(row)
        miscounted("sCount") = "2"
        ' An sCount of 2 for one row breaks the count rule before any row runs.
        Assert.Equal("Invalid Entry!", process(miscounted))
        ' An unknown code and an unknown type both leave GetNextMonth with Nothing, which gives
        ' "Invalid Entry". The expected text ends in "!".
        Assert.Equal("Invalid Entry!", process(Rows({"NOSUCH", "Store", mhCode, Month(#1/15/2025#), Month(#1/1/2025#)})))
        Assert.Equal("Invalid Entry!", process(Rows({store, "Ward", mhCode, Month(#1/15/2025#), Month(#1/1/2025#)})))
        ' February is asked while January is due. The answer is compared on its first 60
        ' characters only.
        Assert.Equal(("Incorrect Processing Date. Expected Jan-2025 for Store " & store & "; months").Substring(0, 60),
                     process(Rows({store, "Store", mhCode, Month(#1/15/2025#), Month(#2/1/2025#)})))
        Db.Movement("Store", store, mhCode, "ITEM1", #1/20/2025#, -2, "RETURN")
        ' An unmarked return alone gives the return message.
        Assert.Equal("Store Return not marked", process(Rows(row)))
        Db.Movement("Store", store, mhCode, "ITEM1", #1/21/2025#, -3, "ISSUE")
        ' With an unmarked issue added, the issue message wins, because issues are checked before
        ' returns.
        Assert.Equal("Store to Store Issue not marked.", process(Rows(row)))
        ' After all these refusals, Psd_LastMonth is still NULL, so nothing was committed.
        Assert.Equal(DBNull.Value, Db.Scalar("SELECT Psd_LastMonth FROM Pstparam WHERE St_Code = $1", store))
    End Sub

    <Fact>
    Public Sub Process_GivesUpWhenTheMonthEndRowsAreLocked()
        Dim mhCode As String = Db.Hospital("Locked")
        Dim outlet As String = Db.NewCode("O")
        Db.Outlet(outlet, mhCode, #1/15/2025#)
        Dim client As AppClient = AppClient.SignedInWithAddRight(mhCode)
        Using con = Db.Open(), tran = con.BeginTransaction()
            ' The test's transaction holds this lock until its Using block ends. The page's DELETE
            ' therefore waits out the 3 second lock_timeout and fails.
            Call New Npgsql.NpgsqlCommand("LOCK TABLE MonthStock IN ACCESS EXCLUSIVE MODE", con).ExecuteNonQuery()
            Assert.Equal("Cannot delete from table at the moment. Please try after some time.",
                         client.PageMethod("StoreorOutlet_Process", Rows({outlet, "Outlet", mhCode, Month(#1/15/2025#), Month(#1/1/2025#)})))
        End Using
        ' No OutletProcess row exists, so the whole processing transaction rolled back.
        Assert.Null(Db.Scalar("SELECT 1 FROM OutletProcess WHERE Prc_OuCode = $1", outlet))
    End Sub

    <Fact>
    Public Sub Process_CarriesEachItemsClosingStockIntoTheNextMonth()
        Dim mhCode As String = Db.Hospital("TwoMonths")
        Dim outlet As String = Db.NewCode("O")
        Db.Outlet(outlet, mhCode, #1/15/2025#)
        ' The 31 Jan 23:59 sale still falls in January, because the range ends before 1 Feb. The 1
        ' Feb issue falls in February, because the lower bound is inclusive, and the 1 Mar
        ' movement is outside both months. Sales count as out, since WriteMonthStock ignores the
        ' kind.
        Db.Movement("Outlet", outlet, mhCode, "A", #1/15/2025#, 20, "ISSUE", True)
        Db.Movement("Outlet", outlet, mhCode, "A", #1/31/2025 11:59:00 PM#, -5, "SALE")
        Db.Movement("Outlet", outlet, mhCode, "B", #2/1/2025#, 7, "ISSUE", True)
        Db.Movement("Outlet", outlet, mhCode, "A", #2/28/2025#, -3, "RETURN", True)
        Db.Movement("Outlet", outlet, mhCode, "A", #3/1/2025#, 100, "ISSUE", True)
        Dim client As AppClient = AppClient.SignedInWithAddRight(mhCode)
        For Each day As Date In {#1/1/2025#, #2/1/2025#}
            ' January and then February are closed in two calls, in order, because each month
            ' reads the previous month's closing.
            Assert.Equal("success", client.PageMethod("StoreorOutlet_Process", Rows({outlet, "Outlet", mhCode, Month(#1/15/2025#), Month(day)})))
        Next
        Assert.Equal("0.000/20.000/5.000/15.000", Closing("Outlet", outlet, mhCode, #1/1/2025#, "A"))
        ' A's February opening of 15 is January's closing. Less 3 out, it gives 12.
        Assert.Equal("15.000/0.000/3.000/12.000", Closing("Outlet", outlet, mhCode, #2/1/2025#, "A"))
        Assert.Equal("0.000/7.000/0.000/7.000", Closing("Outlet", outlet, mhCode, #2/1/2025#, "B"))
        ' B had no January movement, so January has no B row, and B's February opening is 0.
        Assert.Null(Closing("Outlet", outlet, mhCode, #1/1/2025#, "B"))
    End Sub

    <Fact>
    Public Sub Process_RollsBackEveryRowWhenOneFails()
        Dim mhCode As String = Db.Hospital("Rollback")
        Dim good As String = Db.NewCode("S"), bad As String = Db.NewCode("S")
        Db.Store(good, mhCode, #1/15/2025#)
        Db.Store(bad, mhCode, #1/15/2025#)
        Db.Movement("Store", good, mhCode, "ITEM1", #1/20/2025#, 10)
        Db.Movement("Store", bad, mhCode, "ITEM1", #1/20/2025#, -1, "ISSUE")
        Dim client As AppClient = AppClient.SignedInWithAddRight(mhCode)
        ' good is processed first, then bad's empty month fails with the order message, so good's
        ' work is rolled back. The comparison uses the first 60 characters.
        Assert.Equal(("Incorrect Processing Date. Expected Jan-2025 for Store " & bad).Substring(0, 60), client.PageMethod("StoreorOutlet_Process",
            Rows({good, "Store", mhCode, Month(#1/15/2025#), Month(#1/1/2025#)}, {bad, "Store", mhCode, Month(#1/15/2025#), ""})))
        ' bad's unmarked issue refuses the second request, after good's row has run again.
        Assert.Equal("Store to Store Issue not marked.", client.PageMethod("StoreorOutlet_Process",
            Rows({good, "Store", mhCode, Month(#1/15/2025#), Month(#1/1/2025#)}, {bad, "Store", mhCode, Month(#1/15/2025#), Month(#1/1/2025#)})))
        Assert.Null(Closing("Store", good, mhCode, #1/1/2025#, "ITEM1"))
        ' good has neither a MonthStock row nor a last month, showing that both refused requests
        ' were fully rolled back.
        Assert.Equal(DBNull.Value, Db.Scalar("SELECT Psd_LastMonth FROM Pstparam WHERE St_Code = $1", good))
    End Sub
End Class
