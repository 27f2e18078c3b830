Imports Datamate.Mediware.CAS.Core
Imports Datamate.Mediware.CAS.Domain
Imports System.Data
Imports System.Web.UI
Imports Datamate.Mediware.CAS.SqlDataLayer

Partial Class PharmacyStore_MonthlyStockProcess
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Hospital settings are read on every request, but the central-store flag, the hospital list
    ''' and the first search are set up only on the initial GET. The text-box toggle and the
    ''' Process-button rights run on every postback too, because a script block registered in one
    ''' response is not sent again in the next.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim objhospitalDto As HospitalSettingsDto
        Dim objSettingsBL As New SettingsBLL
        objhospitalDto = objSettingsBL.GetHospitalSettings()
        If Not IsPostBack Then
            ViewState("CentralHospital") = objhospitalDto.CentralStore
            ' Session "HoCode" must already be set; calling ToString on a missing session value
            ' throws before the page renders.
            LoadHospital(Session("HoCode").ToString(), "Y")
            SearchMonthlyStockDetails()
        End If
        ' The Store radio shows the stock search box and any other state shows the outlet box.
        ' Passing True wraps the script in document.ready, so it runs after both elements exist.
        If RadStock.Checked = True Then
            RunScript("$('#txtStock').show();$('#txtOutlet').hide();", True)
        Else
            RunScript(" $('#txtStock').hide();$('#txtOutlet').show();", True)
        End If
        EditDelRights()
    End Sub

    ''' <summary>
    ''' Changing the hospital reruns the search using the current radio choice and hidden code
    ''' filters.
    ''' </summary>
    Protected Sub cmbDefaultHospital_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDefaultHospital.SelectedIndexChanged
        SearchMonthlyStockDetails()
    End Sub

    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        If addScriptTag Then Script = "$(document).ready(function() {   " & Script & "});"
        ' The key joins the current second with a random number. Page_Load and
        ' SearchMonthlyStockDetails can register three blocks in one response, and distinct keys
        ' keep any of them from being dropped as a duplicate.
        ScriptManager.RegisterClientScriptBlock(Page, Me.GetType(), Date.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)
    End Sub

    ''' <summary>
    ''' Builds three filter fragments: Query and OutletQuery for outlet mode, and StockQuery for
    ''' store mode. Each begins with " And ", so several conditions join in order, and the result
    ''' goes into the repeater.
    ''' </summary>
    Private Sub SearchMonthlyStockDetails()
        Dim objPharmacyStoreBL As New Datamate.Mediware.CAS.Domain.PharmacyStoreBLL
        Dim Query As String = ""
        Dim OutletQuery As String = ""
        Dim StockQuery As String = ""
        Dim StockOrOutletDT As New DataTable
        ' The "All" entry has value "0" and adds no hospital filter. Choosing code H1 appends "
        ' And Prc_Mhcode = 'H1' " to Query and matching conditions to the other two fragments.
        ' Single quotes are doubled, so O'B becomes O''B inside the literal.
        If cmbDefaultHospital.SelectedValue.Trim.Length > 0 And cmbDefaultHospital.SelectedValue <> "0" Then
            Query += " And Prc_Mhcode = '" & cmbDefaultHospital.SelectedValue.Trim.Replace("'", "''") & "' "
            OutletQuery += " And Outlet.Ouc_Mhcode = '" & cmbDefaultHospital.SelectedValue.Trim.Replace("'", "''") & "' "
            StockQuery += " And Pstparam.Psc_Mhcode = '" & cmbDefaultHospital.SelectedValue.Trim.Replace("'", "''") & "' "
        End If
        ' The outlet code filters both outlet fragments, while the stock code filters only the
        ' store fragment.
        If hidOutletCode.Value <> "" Then
            Query += " And Outlet.Ou_Code = '" & hidOutletCode.Value.Trim.Replace("'", "''") & "' "
            OutletQuery += " And Outlet.Ou_Code = '" & hidOutletCode.Value.Trim.Replace("'", "''") & "' "
        End If
        If hidStockCode.Value <> "" Then
            StockQuery += " And Pstparam.St_Code = '" & hidStockCode.Value.Trim.Replace("'", "''") & "' "
        End If
        ' If neither radio is checked, the table stays empty and the no-data branch below runs.
        If RadStock.Checked = True Then
            StockOrOutletDT = objPharmacyStoreBL.GetMonthlyStockStoreDetails(StockQuery)
        ElseIf RadOutlet.Checked = True Then
            StockOrOutletDT = objPharmacyStoreBL.GetMonthlyStockOutletDetails(Query, OutletQuery)
        End If
        If StockOrOutletDT.Rows.Count > 0 Then
            rptMonthlyStockInfo.DataSource = StockOrOutletDT
            rptMonthlyStockInfo.DataBind()
            ' The client id rptMonthlyStockInfo_lblDescription depends on the repeater's generated
            ' id prefix. Renaming the repeater would stop the Store/Outlet heading from updating.
            RunScript("$('#divItemSelection').hide();SetPagination()", True)
            If RadStock.Checked = True Then
                RunScript("$('#rptMonthlyStockInfo_lblDescription').html('Store')", True)
            ElseIf RadOutlet.Checked = True Then
                RunScript("$('#rptMonthlyStockInfo_lblDescription').html('Outlet')", True)
            End If
        Else
            ' Binding Nothing clears rows left from an earlier search, and the item-selection
            ' panel is shown again.
            rptMonthlyStockInfo.DataSource = Nothing
            rptMonthlyStockInfo.DataBind()
            RunScript("$('#divItemSelection').show();", True)
        End If
    End Sub

    Protected Sub btSearch_Click(sender As Object, e As EventArgs) Handles btSearch.Click
        SearchMonthlyStockDetails()
    End Sub

    <System.Web.Services.WebMethod()>
    Public Shared Function ValidateStoreorOutlet(paramData As Dictionary(Of String, String)) As String
        Try
            Dim objPharmacyStoreBL As New Datamate.Mediware.CAS.Domain.PharmacyStoreBLL
            Dim lastDateDt As Date
            Dim openingdateDt As Date
            Dim processdateDt As Date
            Dim response As Object
            Dim objFunction As New GenFunction
            ' A missing key throws from the dictionary indexer and ends in the catch block. A
            ' present but empty opening date returns Error1.
            If (Not IsNothing(paramData("opendate"))) And (paramData("opendate") <> "") Then
                objFunction.ConvertToDate(paramData("opendate"), openingdateDt, "dd/MM/yyyy hh:mm:ss tt")
            Else
                Return "Error1"
            End If

            ' The processing date and the last date are optional. When they are empty they keep
            ' the Date default, the first day of year 1.
            If (Not IsNothing(paramData("processdate"))) And (paramData("processdate") <> "") Then
                objFunction.ConvertToDate(paramData("processdate"), processdateDt, "dd/MM/yyyy hh:mm:ss tt")
            End If
            If (Not IsNothing(paramData("lastDate"))) And (paramData("lastDate") <> "") Then
                objFunction.ConvertToDate(paramData("lastDate"), lastDateDt, "dd/MM/yyyy hh:mm:ss tt")
            End If
            Dim sCode As String = paramData("sCode")
            Dim sType As String = paramData("sType")
            Dim mhCode As String = paramData("mhCode")

            ' Example: a processing date on the 15th plus one month gives the 15th of the next
            ' month. If today is the 10th of that month, the result is later than today and Error2
            ' is returned; from the 15th on, the check passes. The default date always passes.
            If DateTime.Compare(processdateDt.AddMonths(1), DateTime.Now.Date) > 0 Then
                Return "Error2"
            End If

            ' Outlets can return AlertMsg1, 2, 3 or 5, and stores only AlertMsg4. Success is
            ' lowercased to "success" for the client.
            If sType = "Outlet" Then
                response = objPharmacyStoreBL.ValidateStoreorOutlet(sCode, sType, openingdateDt, mhCode, processdateDt)
                If TypeOf response Is String Then
                    If response = "Success" Then
                        Return "success"
                    ElseIf response = "AlertMsg1" Then
                        Return "AlertMsg1"
                    ElseIf response = "AlertMsg2" Then
                        Return "AlertMsg2"
                    ElseIf response = "AlertMsg3" Then
                        Return "AlertMsg3"
                    ElseIf response = "AlertMsg5" Then
                        Return "AlertMsg5"
                    Else
                        Return "Failure"
                    End If
                End If
            ElseIf sType = "Store" Then
                response = objPharmacyStoreBL.ValidateStoreorOutlet(sCode, sType, openingdateDt, mhCode, processdateDt)
                If TypeOf response Is String Then
                    If response = "Success" Then
                        Return "success"
                    ElseIf response = "AlertMsg4" Then
                        Return "AlertMsg4"
                    Else
                        Return "Failure"
                    End If
                End If
            End If
        Catch ex As Exception
            Dim objFunction As New GenFunction
            objFunction.AddToLogFile("Failed to ValidateStoreorOutlet :" & ex.Message, Nothing, "", "")
            Return "Error Happens"
        End Try
    End Function

    <System.Web.Services.WebMethod()>
    Public Shared Function StoreorOutlet_Process(paramData As Dictionary(Of String, String)) As String
        Try
            Dim objuserprofileDAL As New UserProfileDAL
            If objuserprofileDAL.GetUserRightsByUniqueid(CStr(System.Web.HttpContext.Current.Session("UserCode")), "PS", "MONSTCKPROCESS", CStr(System.Web.HttpContext.Current.Session("HoCode"))).Add = False Then Return "Failure"
            Dim objPharmacyStore As New Datamate.Mediware.CAS.Domain.PharmacyStoreBLL
            Dim objFunction As New GenFunction
            Dim response As String
            Dim openingDates As String() = paramData("opendate").Split(","c)
            Dim processDates As String() = paramData("processdate").Split(","c)
            Dim lastDates As String() = paramData("lastDate").Split(","c)
            Dim sCodes As String() = paramData("sCode").Split(","c)
            Dim sTypes As String() = paramData("sType").Split(","c)
            Dim mhCodes As String() = paramData("mhCode").Split(","c)
            Dim stockCount As String = paramData("sCount")

            Dim objPharmacyStoreDto As New PharmacyStoreDTO()
            Dim objPharmacyStoreDtoList As New List(Of PharmacyStoreDTO)
            Dim objPharmacyStoreDtoParam As PharmacyStoreDTO

            Dim lastDateDt As Date
            Dim openingdateDt As Date
            Dim processdateDt As Date
            ' The loop follows the count of sCodes. A list with fewer entries throws
            ' IndexOutOfRange, which the catch turns into "Failure".
            For i As Integer = 0 To sCodes.Count - 1
                objPharmacyStoreDtoParam = New PharmacyStoreDTO()
                ' The dates are reset each pass, so an empty date in row i does not inherit the
                ' value from row i-1.
                openingdateDt = Nothing
                processdateDt = Nothing
                lastDateDt = Nothing
                If (Not IsNothing(openingDates(i))) And (openingDates(i) <> "") Then
                    objFunction.ConvertToDate(openingDates(i), openingdateDt, "dd/MM/yyyy hh:mm:ss tt")
                End If

                If (Not IsNothing(processDates(i))) And (processDates(i) <> "") Then
                    objFunction.ConvertToDate(processDates(i), processdateDt, "dd/MM/yyyy hh:mm:ss tt")
                End If
                If (Not IsNothing(lastDates(i))) And (lastDates(i) <> "") Then
                    objFunction.ConvertToDate(lastDates(i), lastDateDt, "dd/MM/yyyy hh:mm:ss tt")
                End If
                objPharmacyStoreDtoParam.OutorStoreCode = sCodes(i)
                objPharmacyStoreDtoParam.sType = sTypes(i)
                objPharmacyStoreDtoParam.openingdate = openingdateDt
                objPharmacyStoreDtoParam.processdate = processdateDt
                objPharmacyStoreDtoParam.lastprocceddate = lastDateDt
                objPharmacyStoreDtoParam.MhCode = mhCodes(i)
                objPharmacyStoreDtoList.Add(objPharmacyStoreDtoParam)
            Next
            ' The outer DTO carries the count text unchanged plus every row, and the business
            ' layer processes them all in one call.
            objPharmacyStoreDto.sCount = stockCount
            objPharmacyStoreDto.MonthlyStockProcessList = objPharmacyStoreDtoList
            response = objPharmacyStore.MonthlyStockProcessing(objPharmacyStoreDto)
            ' Only the exact text "True" counts as success; the other cases match on contained
            ' phrases. The Substring lengths are fixed. 23 is exactly "Store Return not marked",
            ' 32 is "Store to Store Issue not marked" plus one following character, and 60 is
            ' "Incorrect Processing Date" plus the next 35 characters. A shorter remainder raises
            ' an exception that the handler below deals with.
            If response = "True" Then
                Return "success"
            ElseIf response.Contains("Invalid Entry") Then
                Return "Invalid Entry!"
            ElseIf response.Contains("Incorrect Processing Date") Then
                Return response.Substring(response.IndexOf("Incorrect"), 60)
            ElseIf response.Contains("Store to Store Issue not marked") Then
                Return response.Substring(response.IndexOf("Store"), 32)
            ElseIf response.Contains("Store Return not marked") Then
                Return response.Substring(response.IndexOf("Store"), 23)
            ElseIf response.Contains("Cannot delete from table") Then
                Return "Cannot delete from table at the moment. Please try after some time."
            Else
                Return "Failure"
            End If

        Catch ex As Exception
            Dim objFunction As New GenFunction
            objFunction.AddToLogFile("Failed to ValidateStoreorOutlet :" & ex.Message, Nothing, "", "")
            ' An exception message containing one of three known phrases is returned as it stands
            ' so the client can display it. Any other exception becomes "Failure".
            If ex.Message.Contains("Invalid Entry") Or ex.Message.Contains("Incorrect Processing Date") Or
                ex.Message.Contains("Cannot delete from table") Then
                Return ex.Message
            Else
                Return "Failure"
            End If

        End Try
    End Function

    ''' <summary>
    ''' The two fixed supervisory user names see every hospital. Otherwise, when the
    ''' central-hospital flag is "Y", only hospitals from the user's groups are listed, and in all
    ''' other cases every hospital is listed.
    ''' </summary>
    Private Sub LoadHospital(ByVal Hocode As String, Optional ByVal _centralHos As String = "Y")
        Dim dt As New DataTable
        Dim objInsuranceFacade As New Datamate.Mediware.CAS.Domain.InsuranceBLL
        ChkCentralhospital()
        If (Session("UserName").ToString.ToUpper = "DSOFT") Or (Session("UserName").ToString.ToUpper = "SUPERVISOR") Then
            dt = objInsuranceFacade.GetHospital()
        ElseIf hdnCentralHospital.Value = "Y" Then
            Dim UserProfileFacade As New Datamate.Mediware.CAS.Domain.UserProfileBLL
            dt = UserProfileFacade.GetUserGroups(CStr(Session("UserCode")))
        Else
            dt = objInsuranceFacade.GetHospital()
        End If
        If dt.Rows.Count > 0 Then
            cmbDefaultHospital.DataSource = dt
            cmbDefaultHospital.DataValueField = "MH_CODE"
            cmbDefaultHospital.DataTextField = "MHC_DESC"
            cmbDefaultHospital.DataBind()
            ' "All" with value "0" is inserted only when rows exist, and matches the "0" that
            ' SearchMonthlyStockDetails skips.
            cmbDefaultHospital.Items.Insert(0, New WebControls.ListItem("All", "0"))
        End If
    End Sub

    Private Sub ChkCentralhospital()
        Dim dt As New DataTable
        Dim objInsuranceFacade As New Datamate.Mediware.CAS.Domain.InsuranceBLL
        dt = objInsuranceFacade.CheckHospital
        ' Only the first row's CENTRALHOSPITAL value is read, so an empty result throws here.
        ' LoadHospital reads the hidden field right after this call.
        hdnCentralHospital.Value = CType(dt.Rows(0)("CENTRALHOSPITAL"), String)
    End Sub

    ''' <summary>
    ''' Hides the Process button unless the user has the Add right. StoreorOutlet_Process repeats
    ''' the same rights check, so a direct call without that right is still refused.
    ''' </summary>
    Private Sub EditDelRights()
        Dim objuserprofileDAL As New UserProfileDAL
        Dim UserRightsDto As UserRightsDto = objuserprofileDAL.GetUserRightsByUniqueid(CStr(Session("UserCode")), "PS", "MONSTCKPROCESS", CStr(Session("HoCode")))
        If UserRightsDto.Add = True Then
            btnProcess.Visible = True
        Else
            btnProcess.Visible = False
        End If
    End Sub

End Class
