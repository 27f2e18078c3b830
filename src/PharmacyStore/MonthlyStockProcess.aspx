<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="~/PharmacyStore/MonthlyStockProcess.aspx.vb" Inherits="PharmacyStore_MonthlyStockProcess"%>

<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head id="Head1" runat="server">
    <meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
    <title></title>
    <link href="../css/EMRPatientRecord.css" rel="stylesheet" type="text/css" />
    <link href="../css/NSStyle.css" rel="stylesheet" type="text/css" />
    <link href="../css/EMRStyle.css" rel="stylesheet" type="text/css" />
    <link href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css" rel="stylesheet"
        type="text/css" />
    <link href="../CSS/jquery.datetimepicker.css" rel="stylesheet" type="text/css" />
    <link href="../CSS/jquery-DT-pagination.css" rel="stylesheet" type="text/css" />
    <link href="../node_modules/jquery-ui-bundle/jquery-ui.min.css" rel="stylesheet" type="text/css" />
    <script type="text/javascript" src="../node_modules/jquery/jquery.min.js"></script>
    <script type="text/javascript" src="../node_modules/jquery-ui-bundle/jquery-ui.min.js"></script>
    <script type="text/javascript">
        
        var objWeb = parent.window.frames['WebTab'];
        if (window.name == "WebTab") {
            objWeb = parent.window.frames['WebTab1'];
        }

        var ProcessMessages = {
            "success": "The month is processed.",
            "AlertMsg1": "This is not the outlet's next month to close.",
            "AlertMsg2": "Issues to the outlet in this month are not marked received.",
            "AlertMsg3": "Returns of the outlet in this month are not marked accepted.",
            "AlertMsg4": "This is not the store's next month to close.",
            "AlertMsg5": "The month is before the outlet's opening month.",
            "Error1": "The opening date is missing.",
            "Error2": "The month has not ended yet.",
            "Error Happens": "The month could not be checked.",
            "Failure": "The month could not be processed.",
            "Invalid Entry!": "Invalid entry."
        };

        function ExtractStr(sText) {
            return $.trim(sText);
        }

        function CreateDesc(sValue) {
            return sValue.split("^")[1];
        }

        function FetchMonthlystock() {
            $("#btSearch").click();
        }

        function SetPagination() {
            var rows = $(".chkchkRow").closest("tr"), pageSize = 10;
            if (rows.length <= pageSize) return;
            var pager = $('<div id="divPagination" class="dataTables_paginate"></div>').insertAfter("#SearchListDiv");
            for (var i = 0; i * pageSize < rows.length; i++) {
                $('<a href="#" class="paginate_button" style="margin: 0 3px;"></a>').text(i + 1).appendTo(pager);
            }
            pager.find("a").click(function () {
                var page = $(this).index();
                rows.hide().slice(page * pageSize, (page + 1) * pageSize).show();
                pager.find("a").removeClass("paginate_active").eq(page).addClass("paginate_active");
                return false;
            }).first().click();
        }

        function CountSelected() {
            $("#hidSelcount").val($(".chkchkRow input:checked").length);
        }

        function CallPageMethod(sMethod, paramData) {
            var answer = "Failure";
            $.ajax({ type: "POST", url: "MonthlyStockProcess.aspx/" + sMethod, async: false, data: JSON.stringify({ paramData: paramData }),
                contentType: "application/json; charset=utf-8", dataType: "json", success: function (response) { answer = response.d; } });
            return answer;
        }

        function ProcessMonthlyStock() {
            var rows = $(".chkchkRow input:checked").closest("tr");
            if (rows.length == 0) {
                alert("Select the stores or outlets to process.");
                return false;
            }
            var rowData = rows.map(function () {
                var row = $(this), field = function (sName) { return row.find("[id*=" + sName + "]").val(); };
                return { opendate: field("hidOpeningDate"), processdate: field("hidProcessDate"), lastDate: field("hidLastDate"),
                    sCode: field("hidOutletCode"), sType: field("hidType"), mhCode: field("hidMhCode") };
            }).get();
            for (var i = 0; i < rowData.length; i++) {
                var answer = CallPageMethod("ValidateStoreorOutlet", rowData[i]);
                if (answer != "success") {
                    alert(rowData[i].sType + " " + rowData[i].sCode + ": " + (ProcessMessages[answer] || answer));
                    return false;
                }
            }
            var paramData = { sCount: String(rowData.length) };
            $.each(rowData[0], function (sKey) {
                paramData[sKey] = $.map(rowData, function (data) { return data[sKey]; }).join(",");
            });
            answer = CallPageMethod("StoreorOutlet_Process", paramData);
            alert(ProcessMessages[answer] || answer);
            FetchMonthlystock();
            return false;
        }

        function CloseScreen() {
            if (objWeb) {
                objWeb.location.href = "about:blank";
            } else {
                window.close();
            }
            return false;
        }

        $(document).on("click", "[id$=chkSelectAll]", function () {
            $(".chkchkRow input").prop("checked", this.checked);
            CountSelected();
        });
        $(document).on("click", ".chkchkRow input", CountSelected);
        $(document).on("click", "#btnProcess", ProcessMonthlyStock);
        $(document).on("click", "#CloseButton", CloseScreen);
        $(document).on("keydown", "#txtOutlet, #txtStock", function (event) {
            if (event.keyCode === 13) event.preventDefault(); // Enter looks the name up (keyup below) instead of submitting the form
        });

        $(document).ready(function () {
            $(document).on("keyup", "#txtOutlet, #txtStock", function (event) {
                if (event.keyCode === 13) {
                    BindAutoCompleteEvent.apply(this);
                    $('#' + $(this).attr('id')).autocomplete("search");
                    if ($('.ui-autocomplete').css('display') == 'block') // Check whether Autocomplete window is open
                    {
                        if ($('.ui-autocomplete li').length) // check if any values are returned
                        {
                            $('#' + $(this).attr('id')).data("autocomplete")._trigger("select");
                            $('#' + $(this).attr('id')).data("autocomplete")._trigger("change");
                        }
                    }
                }
            });
            function BindAutoCompleteEvent() {

                var RequestUrl;
                var sCurWord = ExtractStr(this.value);
                if ((this).id == "txtOutlet") {

                    if ('<%=ViewState("CentralHospital") %>' == "True") {
                        RequestUrl = "PharmacyStoreAjaxRequest.aspx?ReqType=ST_GetOutletsList&Word=" + escape(sCurWord) + "&MhCode=" + $("#cmbDefaultHospital").val();


                    }

                    else {
                        RequestUrl = "PharmacyStoreAjaxRequest.aspx?ReqType=ST_GetOutletsList&Word=" + escape(sCurWord) + "&MhCode=" + '<%=Session("HoCode") %>';
                    }
                }
                else if ((this).id == "txtStock") {
                    if ('<%=ViewState("CentralHospital") %>' == "True") {
                        RequestUrl = "PharmacyStoreAjaxRequest.aspx?ReqType=ST_GetStoresList&Word=" + escape(sCurWord) + "&MhCode=" + $("#cmbDefaultHospital").val() + "&St_Code=" + '<%=Session("StoreCounter") %>';
                    }
                    else {
                        RequestUrl = "PharmacyStoreAjaxRequest.aspx?ReqType=ST_GetStoresList&Word=" + escape(sCurWord) + "&MhCode=" + '<%=Session("HoCode") %>' + "&St_Code=" + '<%=Session("StoreCounter") %>';

                    }
                
                }

                $(this).autocomplete({
                    source: RequestUrl,
                    scroll: true,
                    minLength: 1,
                    focus: function (event, ui) {

                        return false;
                    },
                    select: function (event, ui) {

                        if (ui.item.length != 0 && ui.item.data != "") {
                            if ($(this).attr('id') == "txtOutlet") {
                                $("#hidOutletCode").val(ui.item.data.split("^")[0]);
                                $("#txtOutlet").val(CreateDesc(ui.item.value));
                                $('.divLoadStatus').css('visibility', 'hidden');
                                FetchMonthlystock();
                            }
                            else if ($(this).attr('id') == "txtStock") {
                                $("#hidStockCode").val(ui.item.data.split("^")[0]);
                                $("#txtStock").val(CreateDesc(ui.item.value));
                                $('.divLoadStatus').css('visibility', 'hidden');
                                FetchMonthlystock();
                            }       
                        }
                        return false;
                    },
                    open: function (event, ui) {

                        $('.divLoadStatus').css('visibility', 'hidden');
                    },
                    change: function (event, ui) {
                        $('.divLoadStatus').css('visibility', 'hidden');
                        if (ui.item == null) {
                            if ($(this).attr('id') == "txtOutlet") {
                                $("#hidOutletCode").val("999999");
                                FetchMonthlystock();

                            } else if ($(this).attr('id') == "txtStock") {
                                $("#hidStockCode").val("999999");
                                FetchMonthlystock();

                            }
                     
                        }
                    }
                });
            }
            



        });
       
    </script>
    <style type="text/css">
        .NoData {
            width: 116px;
            height: auto;
            position: relative;
            padding: 20px;
            margin-left: auto;
            margin-right: auto;
            font-weight: bold;
            font-size: 11px;
            margin-top: 9px;
            z-index: 10001;
            text-align: center;
            background-color: white;
        }

        .LGBorder
        {
            border-bottom: 0px solid black;
            border-left: 0px solid black;
            border-right: 0px solid black;
            border-top: 0px solid black;
        }
        
        .radType
        {
            accent-color: #73BFCA;
            height: 15px;
            width: 13px;
            vertical-align: middle;
        }

label[for="RadStock"],label[for="RadOutlet"]
{
    padding-top:3px;
    font-size: 14px; 
    color: black;   
}

    </style>
    <script type="text/javascript" src="../InitializeCulture.js" charset="UTF-8"></script>
</head>
<body>
    <form id="MonthlyStockProcess" runat="server" method="get">
        <asp:ScriptManager ID="ScriptManager1" runat="server">
        </asp:ScriptManager>
        <asp:UpdateProgress ID="updateProgress2" runat="server">
            <ProgressTemplate>
                <div class="divLoadStatus" style="top: 40px">
                    Working...Please Wait...
                </div>
            </ProgressTemplate>
        </asp:UpdateProgress>
        <asp:UpdatePanel ID="UpdatePanel1" runat="server">
            <ContentTemplate>
                <div style="width: 100%; overflow-y: auto; height: 364px; border: 1px solid #6fbed0;margin-top:7px;">
                    <div style="float: left; background: white; width: 100%;">
                        <style type="text/css">
                            #tblSearch1
                            {
                                width: 100%;
                            }
                            #tblSearch1 tr td
                            {
                                font-size: 11px;
                                padding: 2px;
                            }
                        </style>
                        <table id="tblSearch1" runat="server" style="width: 100%;">
                            <tr style="height: 36px;">
                                <td style="width: 0.01%;">
                                    Hospital
                                </td>
                                <td style="width: .08%;">
                                    <asp:DropDownList ID="cmbDefaultHospital" runat="server" Style="width: 97%;" class="ComboBoxStyle"
                                        AutoPostBack="true">
                                    </asp:DropDownList>
                                </td>
                                <td style="width: .02%; text-align: left">
                                    <input type="radio" class="radType" name="radType" id="RadStock" runat="server" value="S" checked="true" /><label for="RadStock">Store</label>
                                    <input type="radio" class="radType" name="radType" id="RadOutlet" runat="server" value="O" /><label for="RadOutlet">Outlet</label>
                                </td>
                                <td style="width: .2%">
                                    <input type="hidden" id="hidSelcount" runat="server" style="width:5%" />
                                    <input type="text" class="" name="txtOutlet" id="txtOutlet" runat="server" title="Outlet"
                                        autocomplete="off" style="width: 47%;" tabindex="2">
                                    <input type="hidden" id="hidOutletCode" runat="server" />
                                    <input type="text" class="" name="txtStock" id="txtStock" runat="server" title="Store"
                                        autocomplete="off" style="width: 47%;" tabindex="2">
                                    <input type="hidden" id="hidStockCode" runat="server" />
                                </td>
                                <td style="width: .05%;">
                                    <asp:Button ID="btSearch" runat="server" CssClass="NewButton" TabIndex="10" Text="Search [Alt+S]"
                                        AccessKey="S" Style="top: 3px; left: 49%; width: 46%; height: 27px;" />
                                </td>
                            </tr>
                        </table>
                    </div>
                    <div id="SearchListDiv" runat="server" class="LGBorder" style="color: Black; width: 100%; margin-top: 5px;box-sizing:border-box;">
                        <table width="99.9%" cellpadding="0" cellspacing="0">
                            <tr style="min-height: 15px; overflow: auto; display: block; float: left; width: 100%;">
                                <td style="width: 100%; border: black;">
                                    <div style='float: left; overflow: auto; width: 100%;'>
                                        <asp:Repeater ID="rptMonthlyStockInfo" runat="server">
                                            <HeaderTemplate>
                                                <table cellpadding="0" style="width: 100%; float: left;" cellspacing="0">
                                                    <thead>
                                                <tr>
                                                   
                                                         <th colspan="2" style="height: 18px; background-color: #CEECF5; border-bottom: 1px solid Black;
                                                        border-left: 1px solid Black; border-right: 1px solid Black; padding-left: 4px;">
                                                        <label id="rptMonthlyStockInfo_lblDescription" runat="server" clientidmode="Static">
                                                                Store</label>
                                                        <input type="checkbox" id="chkSelectAll" runat="server" style="margin-left: 5px;" accesskey="A"/>
                                                        </th>
                                                    </tr>
                                                    </thead>
                                            </HeaderTemplate>
                                            <ItemTemplate>
                                                <body>
                                                <tr>
                                                    <td>
                                                        <%#Container.ItemIndex + 1%>
                                                        <input type="hidden" id="hidslno" runat="server" value='<%#Container.ItemIndex+1%>' />
                                                    </td>
                                                    <td style="text-align: left;">
                                                        <%#Container.DataItem("OUC_DESC")%>
                                                        <input type="hidden" id="hidOutletCode" runat="server" value='<%#Container.DataItem("OU_CODE")%>' />
                                                        <input type="hidden" id="hidType" runat="server" value='<%#Container.DataItem("Type")%>' />
                                                        <input type="hidden" id="hidProcessDate" runat="server" value='<%#Container.DataItem("process")%>' />
                                                        <input type="hidden" id="hidLastDate" runat="server" value='<%#Container.DataItem("last_date")%>' />
                                                        <input type="hidden" id="hidOpeningDate" runat="server" value='<%#Container.DataItem("opendate")%>' />
                                                        <input type="hidden" id="hidMhCode" runat="server" value='<%#Container.DataItem("mhCode")%>' />
                                                    </td>
                                                    <td style="text-align: left;">
                                                        <%#Container.DataItem("open_date")%>
                                                    </td>
                                                    <td style="text-align: left;">
                                                        <%#Container.DataItem("lastMonth")%>
                                                    </td>
                                                    <td style="text-align: left;">
                                                        <%#Container.DataItem("processMonth")%>
                                                    </td>
                                                    <td style="text-align: left;">
                                                        <%#Container.DataItem("mhc_desc")%>
                                                    </td>
                                                    <td style="text-align: left;">
                                                        <asp:CheckBox ID="chkRowData" class="chkchkRow" runat="server"
                                                            Style="margin-left: 25px;"></asp:CheckBox>
                                                    </td>
                                                </tr>
                                                </body>
                                            </ItemTemplate>
                                            <FooterTemplate>
                                                </table>
                                            </FooterTemplate>
                                        </asp:Repeater>
                                    </div>
                                    <div id="divItemSelection" runat="server" style="display: none; top: -48px !important;" class="NoData">
                        No data found !!!.................
                    </div>
                                </td>
                            </tr>
                        </table>
                    </div>
                         <asp:Label ID="lblSelectAll" CssClass="SelectAllLeg" runat="server" Text="[Alt+A] -> Select All"
                                    Style="font-size: 11px;background: white;border: 1px solid gray;padding: 3px;">
                                 </asp:Label>                                    
                        </div>
                    <div id="divFooterButtons" style="width: 64%; float: right;text-align:right;">
                        <asp:Button ID="btnProcess" runat="server" CssClass="NewButton" Text="Process [Alt+P] " ToolTip="Process [Alt+P]"
                            AccessKey="P" />
                        <asp:Button ID="CloseButton" runat="server" CssClass="NewButton"
                            Text="Close [Alt+O]" ToolTip="Close [Alt+O]" AccessKey="O"/>
                        <asp:Button ID="MsgButton" runat="server" Text="" class="NewButton"
                            Style="padding: 5px; height: 37px; width: 100px; top: 0px; left: 0px; display: none" />
                    </div>
            </ContentTemplate>
            <Triggers>
                <asp:AsyncPostBackTrigger ControlID="btnProcess" EventName="Click" />
                <asp:AsyncPostBackTrigger ControlID="btSearch" EventName="Click" />
            </Triggers>
        </asp:UpdatePanel>
        <input type="hidden" id="hdnCentralHospital" runat="server" />
    </form>
</body>
</html>
