' Jobs 1-4: open the page, search stores and outlets, change the hospital; and the rules the list rests on.
Public Class PageTests

    ''' <summary>
    ''' Empty hidden codes mean no code filter. The button's value is posted so that the search
    ''' runs.
    ''' </summary>
    Private Shared Function Search(ByVal client As AppClient, ByVal radType As String, ByVal mhCode As String, Optional ByVal storeCode As String = "", Optional ByVal outletCode As String = "") As String
        Return client.PostBack(New Dictionary(Of String, String) From {{"radType", radType}, {"cmbDefaultHospital", mhCode},
            {"hidStockCode", storeCode}, {"hidOutletCode", outletCode}, {"btSearch", "Search [Alt+S]"}})
    End Function

    <Fact>
    Public Sub OpenPage_ListsHospitalsWithAllFirstAndTheStoresOfAllHospitals()
        Dim mhCode As String = Db.Hospital("Open")
        Dim store As String = Db.NewCode("S")
        ' The opening time of 9:30 is expected to vanish from the shown date, which uses to_char's
        ' DD/MM/YYYY form.
        Db.Store(store, mhCode, #1/15/2025 9:30:00 AM#)
        Dim html As String = AppClient.SignedInWithAddRight(mhCode).Html
        ' The hospital list starts with "All", value 0, selected. That value makes the first load
        ' list the stores of every hospital.
        Assert.Matches("<select name=""cmbDefaultHospital""[^>]*>\s*<option selected=""selected"" value=""0"">All</option>", html)
        Assert.Contains("<option value=""" & mhCode & """>Open " & mhCode & "</option>", html)
        ' Each expected row reads: number, name, opening date, last month closed (empty if none),
        ' month to close, and hospital name. These match open_date, lastMonth, processMonth and
        ' mhc_desc.
        Assert.Contains("|Store " & store & "|15/01/2025||Jan-2025|Open " & mhCode, String.Join(vbLf, AppClient.Rows(html)))
        ' With the Add right, the Process button is rendered.
        Assert.Contains("id=""btnProcess""", html)
    End Sub

    <Fact>
    Public Sub OpenPage_HidesProcessWithoutTheAddRight()
        Dim mhCode As String = Db.Hospital("NoRight")
        Dim user As String = Db.NewCode("U")
        ' The row's last value is false, and with it the Process button must be absent.
        Db.Scalar("INSERT INTO UserRights VALUES ($1, 'PS', 'MONSTCKPROCESS', $2, false)", user, mhCode)
        Assert.DoesNotContain("id=""btnProcess""", New AppClient(user, mhCode).Html)
    End Sub

    <Fact>
    Public Sub SearchOutlets_ListsTheHospitalsOutletsUnderTheHeaderOutlet()
        Dim mhCode As String = Db.Hospital("Outlets")
        Dim outlet As String = Db.NewCode("O")
        ' A store in the same hospital checks that type "O" lists outlets alone. Exactly one row
        ' is expected.
        Db.Store(Db.NewCode("S"), mhCode, #2/1/2025#)
        Db.Outlet(outlet, mhCode, #3/10/2025#)
        Dim html As String = Search(AppClient.SignedInWithAddRight(mhCode), "O", mhCode)
        Assert.Equal({"1|Outlet " & outlet & "|10/03/2025||Mar-2025|Outlets " & mhCode}, AppClient.Rows(html))
        ' The header is expected both as a script setting it to "Outlet" and as the label element
        ' it targets.
        Assert.Contains("$('#rptMonthlyStockInfo_lblDescription').html('Outlet')", html)
        Assert.Contains("<label id=""rptMonthlyStockInfo_lblDescription"">", html)
    End Sub

    <Fact>
    Public Sub ChangeHospital_SearchesTheListAgain()
        Dim first As String = Db.Hospital("First"), second As String = Db.Hospital("Second")
        Dim store1 As String = Db.NewCode("S"), store2 As String = Db.NewCode("S")
        Db.Store(store1, first, #1/1/2025#)
        Db.Store(store2, second, #1/1/2025#)
        Dim client As AppClient = AppClient.SignedInWithAddRight(first)
        ' __EVENTTARGET names the hospital list, so the change is posted without pressing Search.
        ' Only the second hospital's store may appear.
        Dim html As String = client.PostBack(New Dictionary(Of String, String) From {{"__EVENTTARGET", "cmbDefaultHospital"}, {"radType", "S"}, {"cmbDefaultHospital", second}})
        Assert.Equal({"1|Store " & store2 & "|01/01/2025||Jan-2025|Second " & second}, AppClient.Rows(html))
    End Sub

    <Fact>
    Public Sub Hospitals_DependOnTheUserAndACentralHospitalInstallation()
        Dim mine As String = Db.Hospital("Mine"), other As String = Db.Hospital("Other")
        Dim user As String = Db.NewCode("U")
        Db.Scalar("INSERT INTO UserGroups VALUES ($1, $2)", user, mine)
        Try
            ' With CentralHospital 'Y', an ordinary user is expected to see only the hospitals
            ' joined through UserGroups. A "Supervisor" sees the others too, and so does anyone
            ' under 'N'.
            Db.Scalar("UPDATE HospitalSettings SET CentralHospital = 'Y'")
            Dim central As String = New AppClient(user, mine).Html
            Assert.Contains("value=""" & mine & """", central)
            Assert.DoesNotContain("value=""" & other & """", central)
            Assert.Contains("value=""" & other & """", New AppClient(user, mine, "Supervisor").Html)
            Db.Scalar("UPDATE HospitalSettings SET CentralHospital = 'N'")
            Assert.Contains("value=""" & other & """", New AppClient(user, mine).Html)
        Finally
            ' HospitalSettings is shared by all tests, so it is set back to 'N' even when an
            ' assertion fails.
            Db.Scalar("UPDATE HospitalSettings SET CentralHospital = 'N'")
        End Try
    End Sub

    <Fact>
    Public Sub CodeFilter_ListsTheChosenStoreOrOutletAlone()
        Dim mhCode As String = Db.Hospital("Filter")
        Dim stores = {Db.NewCode("S"), Db.NewCode("S")}, outlets = {Db.NewCode("O"), Db.NewCode("O")}
        For i As Integer = 0 To 1
            Db.Store(stores(i), mhCode, #1/1/2025#)
            ' Only outlet 0 gets a 1 Feb 2025 value. The assertions below show it as closed
            ' through Feb-2025, so the two outlets cover both halves of the outlet union.
            Db.Outlet(outlets(i), mhCode, #1/1/2025#, If(i = 0, CObj(#2/1/2025#), Nothing))
        Next
        Dim client As AppClient = AppClient.SignedInWithAddRight(mhCode)
        Assert.Equal({"1|Store " & stores(1) & "|01/01/2025||Jan-2025|Filter " & mhCode}, AppClient.Rows(Search(client, "S", mhCode, storeCode:=stores(1))))
        ' The last month closed is Feb-2025, so Mar-2025 is next.
        Assert.Equal({"1|Outlet " & outlets(0) & "|01/01/2025|Feb-2025|Mar-2025|Filter " & mhCode}, AppClient.Rows(Search(client, "O", mhCode, outletCode:=outlets(0))))
        ' This outlet has never been closed, so its opening month, Jan-2025, is to be closed.
        Assert.Equal({"1|Outlet " & outlets(1) & "|01/01/2025||Jan-2025|Filter " & mhCode}, AppClient.Rows(Search(client, "O", mhCode, outletCode:=outlets(1))))
        ' An unknown code gives no rows, not an error.
        Assert.Empty(AppClient.Rows(Search(client, "O", mhCode, outletCode:="999999")))
    End Sub

    <Fact>
    Public Sub MonthToClose_IsTheMonthAfterTheLastProcessedOrTheOpeningMonth()
        Dim mhCode As String = Db.Hospital("Months")
        ' The "A" and "B" prefixes fix the row order, since the list sorts by hospital and then by
        ' name.
        Dim processed As String = "A" & Db.NewCode("S"), fresh As String = "B" & Db.NewCode("S")
        ' The last month closed is 1 Dec 2024, so Jan 2025 comes next, not the opening month of
        ' November.
        Db.Store(processed, mhCode, #11/2/2024#, #12/1/2024#)
        ' Never closed, so date_trunc turns 20 Mar 2025 16:45 into Mar-2025.
        Db.Store(fresh, mhCode, #3/20/2025 4:45:00 PM#)
        Dim html As String = Search(AppClient.SignedInWithAddRight(mhCode), "S", mhCode)
        Assert.Equal({"1|Store " & processed & "|02/11/2024|Dec-2024|Jan-2025|Months " & mhCode,
                      "2|Store " & fresh & "|20/03/2025||Mar-2025|Months " & mhCode}, AppClient.Rows(html))
        ' The hidden values use 'DD/MM/YYYY HH12:MI:SS AM': the processed store's month to close
        ' is 01/01/2025 12:00:00 AM and its last month 01/12/2024. The fresh store's opening keeps
        ' its time, 04:45:00 PM.
        Assert.Contains("value=""01/01/2025 12:00:00 AM""", html)
        Assert.Contains("value=""01/12/2024 12:00:00 AM""", html)
        Assert.Contains("value=""20/03/2025 04:45:00 PM""", html)
    End Sub
End Class
