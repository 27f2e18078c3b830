Imports System.Globalization
Imports System.Runtime.CompilerServices
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

    ''' <summary>
    ''' Builds the full control tree for the monthly stock process page on top of
    ''' Global.PharmacyStore_MonthlyStockProcess. Fields such as Head1, cmbDefaultHospital,
    ''' rptMonthlyStockInfo and btnProcess are assigned here but not declared here, so they must
    ''' come from that base class. Handlers in the base class can then use them once the tree
    ''' exists.
    ''' </summary>
    <CompilerGlobalScope()>
    Public Class pharmacystore_monthlystockprocess_aspx
        Inherits Global.PharmacyStore_MonthlyStockProcess

        ''' <summary>
        ''' Shared by every instance of the page in the application domain. The first instance to be
        ''' constructed reads the string resource and wraps the dependency list, and later instances
        ''' skip that work. Both values stay cached for as long as the domain lives.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the page's single string resource. Markup slices are cut from it by offset and
        ''' length, through WriteUTF8ResourceString in the head renderer and
        ''' CreateResourceBasedLiteralControl in the templates. SetStringResourcePointer must point
        ''' at this value before any of those calls run.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped list of the .aspx and .aspx.vb paths. It is built once in the constructor and
        ''' handed to AddWrappedFileDependencies on every initialization, so a change to either file
        ''' invalidates the page.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            ' Set on every construction, before the one-time setup below, so each instance knows
            ' its own virtual path even when the shared setup has already run.
            Me.AppRelativeVirtualPath = "~/PharmacyStore/MonthlyStockProcess.aspx"
            ' Only the first construction enters this block. It ends by setting __initialized, so
            ' the resource is read exactly once unless two constructions race before the flag is
            ' written.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' A VB array bound is the upper index, so dependencies(1) has two slots, 0 and 1,
                ' one for each path below. Adding a third dependency means raising the bound to 2.
                Dim dependencies(1) As String
                dependencies(0) = "~/PharmacyStore/MonthlyStockProcess.aspx"
                dependencies(1) = "~/PharmacyStore/MonthlyStockProcess.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is measured in seconds and is reset on every construction. 30000000
            ' seconds is about 347 days (30000000 / 86400 ≈ 347.2), so a long monthly process run
            ' is not cut off by the request time limit.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off name-based wiring of page events. A base-class method such as
        ''' Page_Load runs only if it is attached with Handles or AddHandler, not merely because of
        ''' its name.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlMeta
            ' The http-equiv attribute goes through IAttributeAccessor, so it is written verbatim
            ' beside the Content value and the meta tag declares a UTF-8 HTML response.
            Dim ctrl As HtmlMeta = New HtmlMeta()
            CType(ctrl, IAttributeAccessor).SetAttribute("http-equiv", "Content-Type")
            ctrl.Content = "text/html; charset=utf-8"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlTitle
            ' An empty title control. The head still renders a title element, and its text can be
            ' filled later through Page.Title.
            Dim ctrl As HtmlTitle = New HtmlTitle()
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlLink
            Dim ctrl As HtmlLink = New HtmlLink()
            ' Paths start with "../" because the page lives in the PharmacyStore folder, so each
            ' stylesheet is looked up one folder above it.
            ctrl.Href = "../css/EMRPatientRecord.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlLink
            Dim ctrl As HtmlLink = New HtmlLink()
            ctrl.Href = "../css/NSStyle.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As HtmlLink
            Dim ctrl As HtmlLink = New HtmlLink()
            ctrl.Href = "../css/EMRStyle.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As HtmlLink
            Dim ctrl As HtmlLink = New HtmlLink()
            ' Stylesheet for the jQuery UI theme used by the page's script.
            ctrl.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As HtmlLink
            Dim ctrl As HtmlLink = New HtmlLink()
            ' Date/time picker styles, placed after the theme sheet. With equal specificity the
            ' later sheet wins any conflicting rule.
            ctrl.Href = "../CSS/jquery.datetimepicker.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As HtmlLink
            Dim ctrl As HtmlLink = New HtmlLink()
            ' This link becomes the eighth child of the head, at index 7. The head renderer writes
            ' it only after the first resource slice, not together with the other links.
            ctrl.Href = "../CSS/jquery-DT-pagination.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the head and adds its children in a fixed order: meta (0), title (1), then the
        ''' six links (2 to 7). __RenderHead1 addresses the children by these indexes. Inserting,
        ''' removing or reordering a child here shifts every later index and makes the renderer emit
        ''' the wrong element or fail with an out-of-range index.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlHead1() As HtmlHead
            Dim ctrl As HtmlHead = New HtmlHead("head")
            ' Stored in the inherited Head1 field so the base class can reach the head, for
            ' example to add controls or change the title.
            Me.Head1 = ctrl
            ctrl.ID = "Head1"
            Dim meta As HtmlMeta = Me.__BuildControl__control2()
            Dim pageTitle As HtmlTitle
            Dim link1, link2, link3, link4, link5, link6 As HtmlLink
            ' AddParsedSubObject is reached through IParserAccessor. Each call appends to
            ' ctrl.Controls, which is what gives the children their indexes.
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(meta)
            pageTitle = Me.__BuildControl__control3()
            parser.AddParsedSubObject(pageTitle)
            link1 = Me.__BuildControl__control4()
            parser.AddParsedSubObject(link1)
            link2 = Me.__BuildControl__control5()
            parser.AddParsedSubObject(link2)
            link3 = Me.__BuildControl__control6()
            parser.AddParsedSubObject(link3)
            link4 = Me.__BuildControl__control7()
            parser.AddParsedSubObject(link4)
            link5 = Me.__BuildControl__control8()
            parser.AddParsedSubObject(link5)
            link6 = Me.__BuildControl__control9()
            parser.AddParsedSubObject(link6)
            ' The delegate replaces the head's default child rendering. From now on only
            ' __RenderHead1 decides where each child appears and what text is written between
            ' them.
            ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__RenderHead1))
            Return ctrl
        End Function

        ''' <summary>
        ''' Writes the head in one pass. It renders children 0 to 6, a resource slice, child 7, and
        ''' then a long script. The script is built by interleaving resource slices and fixed
        ''' strings with ViewState("CentralHospital"), Session("HoCode") and
        ''' Session("StoreCounter"). The server values land inside quoted script strings, so
        ''' whatever they hold becomes part of the script text.
        ''' </summary>
        Private Sub __RenderHead1(__w As HtmlTextWriter, parameterContainer As Control)
            parameterContainer.Controls(0).RenderControl(__w)
            parameterContainer.Controls(1).RenderControl(__w)
            parameterContainer.Controls(2).RenderControl(__w)
            parameterContainer.Controls(3).RenderControl(__w)
            parameterContainer.Controls(4).RenderControl(__w)
            parameterContainer.Controls(5).RenderControl(__w)
            parameterContainer.Controls(6).RenderControl(__w)
            ' Slices follow one another without gaps. This one covers offsets 0 to 624, the next
            ' starts at 624 and runs 12917 characters to 13541, the next runs 361 to 13902, and
            ' the last runs 11453 to 25355. The header template's first slice begins exactly at
            ' 25355.
            Me.WriteUTF8ResourceString(__w, 0, 624, True)
            parameterContainer.Controls(7).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 624, 12917, True)
            ' TextWriter.Write(Object) writes nothing for Nothing. If "CentralHospital" is absent
            ' from ViewState, the quoted script value is empty rather than "True".
            __w.Write(Me.ViewState("CentralHospital"))
            Me.WriteUTF8ResourceString(__w, 13541, 361, True)
            ' Inserted between single quotes in the script, so the store-code value reaches the
            ' browser as a string literal.
            __w.Write(Me.Session("HoCode"))
            ' Closes the preceding branch and opens the one taken when the element that raised the
            ' lookup has id "txtStock". That matches the ID given to the Store text box in the
            ' search row.
            __w.Write("';" & vbCrLf & "                    }" & vbCrLf & "                }" & vbCrLf & "                else if ((this).id == ""txtStock"") {" & vbCrLf & "                    if ('")
            ' Written between single quotes and compared with "True" on the next line. A Boolean
            ' True stored in ViewState renders as "True", which selects the central-hospital
            ' branch; any other value selects the else branch.
            __w.Write(Me.ViewState("CentralHospital"))
            ' In the central-hospital branch, MhCode is read in the browser from
            ' cmbDefaultHospital's current value at request time. The typed word is passed through
            ' escape() before it is added to the ST_GetStoresList request URL.
            __w.Write("' == ""True"") {" & vbCrLf & "                        RequestUrl = ""PharmacyStoreAjaxRequest.aspx?ReqType=ST_GetStoresList&Word="" + escape(sCurWord) + ""&MhCode="" + $(""#cmbDefaultHospital"").val() + ""&St_Code="" + '")
            ' Closes the St_Code string in the central-hospital branch with the session's
            ' StoreCounter value.
            __w.Write(Me.Session("StoreCounter"))
            ' In the else branch, MhCode comes from the session value written next, so the
            ' hospital drop-down has no effect on the store lookup there.
            __w.Write("';" & vbCrLf & "                    }" & vbCrLf & "                    else {" & vbCrLf & "                        RequestUrl = ""PharmacyStoreAjaxRequest.aspx?ReqType=ST_GetStoresList&Word="" + escape(sCurWord) + ""&MhCode="" + '")
            __w.Write(Me.Session("HoCode"))
            __w.Write("' + ""&St_Code="" + '")
            ' Same StoreCounter value as the other branch, so both branches send an identical
            ' St_Code and differ only in MhCode.
            __w.Write(Me.Session("StoreCounter"))
            ' The remaining script, 11453 characters from offset 13902, ends at 25355 and
            ' completes the head.
            Me.WriteUTF8ResourceString(__w, 13902, 11453, True)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager1() As ScriptManager
            ' The ScriptManager must sit in the form ahead of the UpdateProgress and UpdatePanel
            ' that need it. The form builder adds it first for that reason.
            Dim ctrl As ScriptManager = New ScriptManager()
            Me.ScriptManager1 = ctrl
            ctrl.ID = "ScriptManager1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control10(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' Markup shown while an asynchronous postback is in flight. It is recreated each time
            ' the progress template is instantiated.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <div class=""divLoadStatus"" style=""top: 40px"">" & vbCrLf & "                    Working...Please Wait..." & vbCrLf & "                </div>" & vbCrLf & "            "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlupdateProgress2() As UpdateProgress
            ' No AssociatedUpdatePanelID is set, so this progress display appears for any
            ' asynchronous postback on the page, not only for UpdatePanel1's.
            Dim ctrl As UpdateProgress = New UpdateProgress()
            Me.updateProgress2 = ctrl
            ' The template wraps a delegate to __BuildControl__control10, so its content is built
            ' only when the UpdateProgress instantiates the template, not here.
            ctrl.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control10))
            ctrl.ID = "updateProgress2"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As HtmlTableCell
            Dim ctrl As HtmlTableCell = New HtmlTableCell("td")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 0.01%;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    Hospital" & vbCrLf & "                                "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlcmbDefaultHospital() As DropDownList
            ' ApplyStyleSheetSkin runs before the properties below are set, so the explicit ID,
            ' attributes and AutoPostBack override whatever the page theme's skin supplies.
            Dim ctrl As DropDownList = New DropDownList()
            Me.cmbDefaultHospital = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmbDefaultHospital"
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "width: 97%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "ComboBoxStyle")
            ' Changing the hospital posts back at once. The list lives inside UpdatePanel1's
            ' content template, so by default the postback is asynchronous and refreshes only the
            ' panel.
            ctrl.AutoPostBack = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As HtmlTableCell
            Dim ctrl As HtmlTableCell = New HtmlTableCell("td")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: .08%;")
            Dim hospitalList As DropDownList
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            hospitalList = Me.__BuildControlcmbDefaultHospital()
            parser.AddParsedSubObject(hospitalList)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadStock() As HtmlInputRadioButton
            ' Store option of the type selector. Its value is "S" and it is checked by default, so
            ' a fresh page starts in store mode.
            Dim ctrl As HtmlInputRadioButton = New HtmlInputRadioButton()
            Me.RadStock = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "radio")
            ctrl.ID = "RadStock"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "radType")
            ' Both radio buttons get the group name "radType", so the browser allows only one of
            ' Store and Outlet to be selected.
            ctrl.Name = "radType"
            ctrl.Value = "S"
            ctrl.Checked = True
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadOutlet() As HtmlInputRadioButton
            ' Outlet option of the same group. Its value is "O" and it starts unchecked.
            Dim ctrl As HtmlInputRadioButton = New HtmlInputRadioButton()
            Me.RadOutlet = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "radio")
            ctrl.ID = "RadOutlet"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "radType")
            ctrl.Name = "radType"
            ctrl.Value = "O"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As HtmlTableCell
            Dim ctrl As HtmlTableCell = New HtmlTableCell("td")
            ' The cell holds the two radio buttons, each followed by a label whose for attribute
            ' names the button's ID. Clicking the text then toggles that button.
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: .02%; text-align: left")
            Dim stockRadio, outletRadio As HtmlInputRadioButton
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            stockRadio = Me.__BuildControlRadStock()
            parser.AddParsedSubObject(stockRadio)
            parser.AddParsedSubObject(New LiteralControl("<label for=""RadStock"">Store</label>" & vbCrLf & "                                    "))
            outletRadio = Me.__BuildControlRadOutlet()
            parser.AddParsedSubObject(outletRadio)
            parser.AddParsedSubObject(New LiteralControl("<label for=""RadOutlet"">Outlet</label>" & vbCrLf & "                                "))
            Return ctrl
        End Function

        ''' <summary>
        ''' A hidden input, so its width style has no visible effect. Its value is left for page
        ''' script or the base class to fill.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhidSelcount() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            Me.hidSelcount = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidSelcount"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width:5%")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtOutlet() As HtmlInputText
            ' Outlet search box. Autocomplete is off so browser history suggestions do not cover
            ' the lookup list that the head script builds for this input.
            Dim ctrl As HtmlInputText = New HtmlInputText()
            Me.txtOutlet = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "")
            ctrl.Name = "txtOutlet"
            ctrl.ID = "txtOutlet"
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "Outlet")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 47%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "2")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidOutletCode() As HtmlInputHidden
            ' Paired with txtOutlet to carry the code of the chosen outlet. The repeater rows
            ' reuse the ID hidOutletCode, but each RepeaterItem is its own naming container, so
            ' the IDs do not collide.
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            Me.hidOutletCode = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidOutletCode"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtStock() As HtmlInputText
            ' Store search box. The head script tests for the id "txtStock" to choose the
            ' store-list lookup, so renaming this ID breaks that branch.
            Dim ctrl As HtmlInputText = New HtmlInputText()
            Me.txtStock = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "")
            ctrl.Name = "txtStock"
            ctrl.ID = "txtStock"
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "Store")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 47%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("tabindex", "2")
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidStockCode() As HtmlInputHidden
            ' Carries the code of the chosen store alongside txtStock.
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            Me.hidStockCode = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidStockCode"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As HtmlTableCell
            ' Holds, in order, the selection-count hidden field, the outlet text box and its code
            ' field, and the store text box and its code field. Both text boxes share tabindex 2.
            Dim ctrl As HtmlTableCell = New HtmlTableCell("td")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: .2%")
            Dim selCountHidden As HtmlInputHidden
            Dim outletText As HtmlInputText
            Dim outletCodeHidden As HtmlInputHidden
            Dim stockText As HtmlInputText
            Dim stockCodeHidden As HtmlInputHidden
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            selCountHidden = Me.__BuildControlhidSelcount()
            parser.AddParsedSubObject(selCountHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            outletText = Me.__BuildControltxtOutlet()
            parser.AddParsedSubObject(outletText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            outletCodeHidden = Me.__BuildControlhidOutletCode()
            parser.AddParsedSubObject(outletCodeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            stockText = Me.__BuildControltxtStock()
            parser.AddParsedSubObject(stockText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            stockCodeHidden = Me.__BuildControlhidStockCode()
            parser.AddParsedSubObject(stockCodeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtSearch() As Button
            ' Search button. Alt+S triggers it through AccessKey "S", and the UpdatePanel
            ' registers it by ID as an asynchronous trigger.
            Dim ctrl As Button = New Button()
            Me.btSearch = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btSearch"
            ctrl.CssClass = "NewButton"
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "top: 3px; left: 49%; width: 46%; height: 27px;")
            ctrl.TabIndex = 10S
            ctrl.Text = "Search [Alt+S]"
            ctrl.AccessKey = "S"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As HtmlTableCell
            Dim ctrl As HtmlTableCell = New HtmlTableCell("td")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: .05%;")
            Dim searchButton As Button
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            searchButton = Me.__BuildControlbtSearch()
            parser.AddParsedSubObject(searchButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control14(__ctrl As HtmlTableCellCollection)
            ' Cells are added left to right: hospital label, hospital list, Store/Outlet choice,
            ' input boxes, then the search button. The order in this collection is the visual
            ' order of the row.
            Dim hospitalLabelCell As HtmlTableCell = Me.__BuildControl__control15()
            __ctrl.Add(hospitalLabelCell)
            Dim hospitalCell As HtmlTableCell = Me.__BuildControl__control16()
            __ctrl.Add(hospitalCell)
            Dim typeCell As HtmlTableCell = Me.__BuildControl__control17()
            __ctrl.Add(typeCell)
            Dim inputCell As HtmlTableCell = Me.__BuildControl__control18()
            __ctrl.Add(inputCell)
            Dim searchCell As HtmlTableCell = Me.__BuildControl__control19()
            __ctrl.Add(searchCell)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As HtmlTableRow
            ' The row sets its own height and delegates its cells to __BuildControl__control14
            ' through ctrl.Cells.
            Dim ctrl As HtmlTableRow = New HtmlTableRow()
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "height: 36px;")
            Me.__BuildControl__control14(ctrl.Cells)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control12(__ctrl As HtmlTableRowCollection)
            ' The search table has exactly this one row.
            Dim row As HtmlTableRow = Me.__BuildControl__control13()
            __ctrl.Add(row)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControltblSearch1() As HtmlTable
            ' Built inside UpdatePanel1's content template, so TemplateControl is set to the page.
            ' The inherited field tblSearch1 is filled only when that template is instantiated.
            Dim ctrl As HtmlTable = New HtmlTable()
            Me.tblSearch1 = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "tblSearch1"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100%;")
            Me.__BuildControl__control12(ctrl.Rows)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As HtmlGenericControl
            ' A header label with ID lblDescription, not kept in a page field. Code can reach it
            ' only by searching the repeater's header item.
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("label")
            ctrl.TemplateControl = Me
            ctrl.ID = "lblDescription"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                Store"))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As HtmlInputCheckBox
            Dim ctrl As HtmlInputCheckBox = New HtmlInputCheckBox()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
            ' Select-all checkbox in the header. Its accesskey "A" matches the "[Alt+A] -> Select
            ' All" hint shown under the list.
            ctrl.ID = "chkSelectAll"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-left: 5px;")
            CType(ctrl, IAttributeAccessor).SetAttribute("accesskey", "A")
            Return ctrl
        End Function

        ''' <summary>
        ''' Header template. A resource slice from 25355 runs 650 characters to 26005, followed by
        ''' the description label. A second slice runs 1105 characters to 27110, followed by the
        ''' select-all checkbox, and the header then closes the th, tr and thead.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control20(__ctrl As Control)
            Dim descriptionLabel As HtmlGenericControl
            Dim selectAllCheckBox As HtmlInputCheckBox
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(25355, 650, True))
            descriptionLabel = Me.__BuildControl__control21()
            parser.AddParsedSubObject(descriptionLabel)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(26005, 1105, True))
            selectAllCheckBox = Me.__BuildControl__control22()
            parser.AddParsedSubObject(selectAllCheckBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        </th>" & vbCrLf & "                                                    </tr>" & vbCrLf & "                                                    </thead>" & vbCrLf & "                                            "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As DataBoundLiteralControl
            ' DataBoundLiteralControl(2, 1) holds two static strings and one bound string and
            ' renders static 0, bound 0, static 1 in that order.
            Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                                <body>" & vbCrLf & "                                                <tr>" & vbCrLf & "                                                    <td>" & vbCrLf & "                                                        ")
            ctrl.SetStaticString(1, vbCrLf & "                                                        ")
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control24
            Return ctrl
        End Function

        ''' <summary>
        ''' ItemIndex is zero-based, so adding 1 gives display numbers starting at 1. The first row
        ''' shows 1 and the fifth shows 5. The cast to RepeaterItem holds because this literal
        ''' exists only in the item template.
        ''' </summary>
        Public Sub __DataBind__control24(sender As Object, e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.SetDataBoundString(0, Convert.ToString(Container.ItemIndex + 1, CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidslno"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control25
            Return ctrl
        End Function

        Public Sub __DataBinding__control25(sender As Object, e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Stores the same one-based number as the visible row number, so posted rows can be
            ' matched back to their position.
            target.Value = Convert.ToString(Container.ItemIndex + 1, CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As DataBoundLiteralControl
            Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                                    </td>" & vbCrLf & "                                                    <td style=""text-align: left;"">" & vbCrLf & "                                                        ")
            ctrl.SetStaticString(1, vbCrLf & "                                                        ")
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control26
            Return ctrl
        End Function

        Public Sub __DataBind__control26(sender As Object, e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Reads the OUC_DESC column through the late-bound default indexer on DataItem.
            ' Convert.ToString turns DBNull into an empty string, so a null description renders as
            ' an empty cell.
            target.SetDataBoundString(0, Convert.ToString(Container.DataItem("OUC_DESC"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidOutletCode"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control27
            Return ctrl
        End Function

        Public Sub __DataBinding__control27(sender As Object, e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Each row keeps its OU_CODE in its own hidOutletCode. Different rows never clash
            ' because every RepeaterItem is a naming container.
            target.Value = Convert.ToString(Container.DataItem("OU_CODE"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidType"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control28
            Return ctrl
        End Function

        Public Sub __DataBinding__control28(sender As Object, e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Row type from the Type column, stored as text.
            target.Value = Convert.ToString(Container.DataItem("Type"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidProcessDate"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control29
            Return ctrl
        End Function

        Public Sub __DataBinding__control29(sender As Object, e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' The "process" column is stored as text in the culture current at binding time. Any
            ' code that reads it back must parse it under the same culture.
            target.Value = Convert.ToString(Container.DataItem("process"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidLastDate"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control30
            Return ctrl
        End Function

        Public Sub __DataBinding__control30(sender As Object, e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' last_date is stored as text under the current culture, like the process date above.
            target.Value = Convert.ToString(Container.DataItem("last_date"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidOpeningDate"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control31
            Return ctrl
        End Function

        Public Sub __DataBinding__control31(sender As Object, e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Note that this field reads "opendate", while the visible opening-date cell reads
            ' "open_date". The data source has to supply both columns.
            target.Value = Convert.ToString(Container.DataItem("opendate"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidMhCode"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control32
            Return ctrl
        End Function

        Public Sub __DataBinding__control32(sender As Object, e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Hospital code of the row, kept next to its description, which is shown later from
            ' mhc_desc.
            target.Value = Convert.ToString(Container.DataItem("mhCode"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As DataBoundLiteralControl
            ' DataBoundLiteralControl(5, 4) interleaves five static and four bound strings: static
            ' 0, bound 0, static 1, bound 1, and so on up to static 4. Each static string closes
            ' one cell and opens the next, so the four bound values fill four consecutive cells.
            ' The last static string opens the cell that holds the row checkbox.
            Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(5, 4)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                                    </td>" & vbCrLf & "                                                    <td style=""text-align: left;"">" & vbCrLf & "                                                        ")
            ctrl.SetStaticString(1, vbCrLf & "                                                    </td>" & vbCrLf & "                                                    <td style=""text-align: left;"">" & vbCrLf & "                                                        ")
            ctrl.SetStaticString(2, vbCrLf & "                                                    </td>" & vbCrLf & "                                                    <td style=""text-align: left;"">" & vbCrLf & "                                                        ")
            ctrl.SetStaticString(3, vbCrLf & "                                                    </td>" & vbCrLf & "                                                    <td style=""text-align: left;"">" & vbCrLf & "                                                        ")
            ctrl.SetStaticString(4, vbCrLf & "                                                    </td>" & vbCrLf & "                                                    <td style=""text-align: left;"">" & vbCrLf & "                                                        ")
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control33
            Return ctrl
        End Function

        ''' <summary>
        ''' Fills the opening date, last month, process month and hospital description cells, in
        ''' that order. A change to the column order has to be matched by the header markup in the
        ''' resource slices.
        ''' </summary>
        Public Sub __DataBind__control33(sender As Object, e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.SetDataBoundString(0, Convert.ToString(Container.DataItem("open_date"), CultureInfo.CurrentCulture))
            target.SetDataBoundString(1, Convert.ToString(Container.DataItem("lastMonth"), CultureInfo.CurrentCulture))
            target.SetDataBoundString(2, Convert.ToString(Container.DataItem("processMonth"), CultureInfo.CurrentCulture))
            target.SetDataBoundString(3, Convert.ToString(Container.DataItem("mhc_desc"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control34() As CheckBox
            ' Per-row selection checkbox. It is a server CheckBox, so its checked state is posted
            ' back and can be read by finding chkRowData inside each RepeaterItem.
            Dim ctrl As CheckBox = New CheckBox()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "chkRowData"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "chkchkRow")
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "margin-left: 25px;")
            Return ctrl
        End Function

        ''' <summary>
        ''' Item template. The controls are added in an order that produces the row's markup: number
        ''' cell, serial hidden field, description cell with six hidden fields, four value cells,
        ''' and finally the checkbox cell. Rebuilding this sequence out of order splits the table
        ''' cells. Binding needs OUC_DESC, OU_CODE, Type, process, last_date, opendate, mhCode,
        ''' open_date, lastMonth, processMonth and mhc_desc, and a source without one of them fails
        ''' when the items bind.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control23(__ctrl As Control)
            Dim rowNumberLiteral As DataBoundLiteralControl = Me.__BuildControl__control24()
            Dim columnsLiteral As DataBoundLiteralControl
            Dim rowCheckBox As CheckBox
            Dim serialHidden As HtmlInputHidden
            Dim descriptionLiteral As DataBoundLiteralControl
            Dim outletCodeHidden, typeHidden, processDateHidden, lastDateHidden, openingDateHidden, mhCodeHidden As HtmlInputHidden
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(rowNumberLiteral)
            serialHidden = Me.__BuildControl__control25()
            parser.AddParsedSubObject(serialHidden)
            descriptionLiteral = Me.__BuildControl__control26()
            parser.AddParsedSubObject(descriptionLiteral)
            outletCodeHidden = Me.__BuildControl__control27()
            parser.AddParsedSubObject(outletCodeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            typeHidden = Me.__BuildControl__control28()
            parser.AddParsedSubObject(typeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            processDateHidden = Me.__BuildControl__control29()
            parser.AddParsedSubObject(processDateHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            lastDateHidden = Me.__BuildControl__control30()
            parser.AddParsedSubObject(lastDateHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            openingDateHidden = Me.__BuildControl__control31()
            parser.AddParsedSubObject(openingDateHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            mhCodeHidden = Me.__BuildControl__control32()
            parser.AddParsedSubObject(mhCodeHidden)
            columnsLiteral = Me.__BuildControl__control33()
            parser.AddParsedSubObject(columnsLiteral)
            rowCheckBox = Me.__BuildControl__control34()
            parser.AddParsedSubObject(rowCheckBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    </td>" & vbCrLf & "                                                </tr>" & vbCrLf & "                                                </body>" & vbCrLf & "                                            "))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control35(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' The footer only closes the table that the resource slices opened before the header.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </table>" & vbCrLf & "                                            "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlrptMonthlyStockInfo() As Repeater
            Dim ctrl As Repeater = New Repeater()
            Me.rptMonthlyStockInfo = ctrl
            ' The three templates hold delegates, so header, item and footer controls are created
            ' per Repeater item during data binding. A repeater that is never bound renders none
            ' of them.
            ctrl.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control20))
            ctrl.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control23))
            ctrl.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control35))
            ctrl.ID = "rptMonthlyStockInfo"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivItemSelection() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            Me.divItemSelection = ctrl
            ctrl.ID = "divItemSelection"
            ' The no-data message starts hidden through an inline display: none, so it appears
            ' only if something later changes that style.
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none; top: -48px !important;")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NoData")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        No data found !!!................." & vbCrLf & "                    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlSearchListDiv() As HtmlGenericControl
            Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
            Me.SearchListDiv = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "SearchListDiv"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "LGBorder")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "color: Black; width: 100%; margin-top: 5px;box-sizing:border-box;")
            Dim stockRepeater As Repeater
            Dim noDataDiv As HtmlGenericControl
            Dim parser As IParserAccessor = ctrl
            ' A slice from 27110 runs 308 characters to 27418 and opens the list markup that wraps
            ' the repeater. The literal added after the repeater closes the div, and the one after
            ' divItemSelection closes the enclosing td, tr and table.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(27110, 308, True))
            stockRepeater = Me.__BuildControlrptMonthlyStockInfo()
            parser.AddParsedSubObject(stockRepeater)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </div>" & vbCrLf & "                                    "))
            noDataDiv = Me.__BuildControldivItemSelection()
            parser.AddParsedSubObject(noDataDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                            </tr>" & vbCrLf & "                        </table>" & vbCrLf & "                    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblSelectAll() As Label
            Dim ctrl As Label = New Label()
            Me.lblSelectAll = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblSelectAll"
            ctrl.CssClass = "SelectAllLeg"
            ' The text advertises Alt+A, which the header's select-all checkbox answers through
            ' its accesskey.
            ctrl.Text = "[Alt+A] -> Select All"
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "font-size: 11px;background: white;border: 1px solid gray;padding: 3px;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnProcess() As Button
            Dim ctrl As Button = New Button()
            ' Process button. Alt+P triggers it, and it is registered as an asynchronous trigger
            ' of UpdatePanel1.
            Me.btnProcess = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btnProcess"
            ctrl.CssClass = "NewButton"
            ctrl.Text = "Process [Alt+P] "
            ctrl.ToolTip = "Process [Alt+P]"
            ctrl.AccessKey = "P"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlCloseButton() As Button
            Dim ctrl As Button = New Button()
            Me.CloseButton = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "CloseButton"
            ctrl.CssClass = "NewButton"
            ctrl.Text = "Close [Alt+O]"
            ctrl.ToolTip = "Close [Alt+O]"
            ' AccessKey "O" makes Alt+O trigger the close button, as its text says.
            ctrl.AccessKey = "O"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlMsgButton() As Button
            Dim ctrl As Button = New Button()
            Me.MsgButton = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "MsgButton"
            ctrl.Text = ""
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            ' Hidden with an empty caption, so it can be clicked only by script or shown by
            ' changing its style.
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 5px; height: 37px; width: 100px; top: 0px; left: 0px; display: none")
            Return ctrl
        End Function

        ''' <summary>
        ''' Content of UpdatePanel1. A slice from 27418 runs 758 characters to 28176, followed by
        ''' the search table and then the list area. A slice from 28176 runs 478 characters to
        ''' 28654, followed by the select-all hint and the footer buttons. Every control built here
        ''' is refreshed by the panel's partial updates.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control11(__ctrl As Control)
            Dim searchTable As HtmlTable
            Dim searchListDivision As HtmlGenericControl
            Dim selectAllLabel As Label
            Dim processButton, closeBtn, messageButton As Button
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(27418, 758, True))
            searchTable = Me.__BuildControltblSearch1()
            parser.AddParsedSubObject(searchTable)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </div>" & vbCrLf & "                    "))
            searchListDivision = Me.__BuildControlSearchListDiv()
            parser.AddParsedSubObject(searchListDivision)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(28176, 478, True))
            selectAllLabel = Me.__BuildControllblSelectAll()
            parser.AddParsedSubObject(selectAllLabel)
            parser.AddParsedSubObject(New LiteralControl("                                    " & vbCrLf & "                        </div>" & vbCrLf & "                    </div>" & vbCrLf & "                    <div id=""divFooterButtons"" style=""width: 64%; float: right;text-align:right;"">" & vbCrLf & "                        "))
            processButton = Me.__BuildControlbtnProcess()
            parser.AddParsedSubObject(processButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            closeBtn = Me.__BuildControlCloseButton()
            parser.AddParsedSubObject(closeBtn)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            messageButton = Me.__BuildControlMsgButton()
            parser.AddParsedSubObject(messageButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </div>" & vbCrLf & "                </div>" & vbCrLf & "            "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control37() As AsyncPostBackTrigger
            Dim trigger As AsyncPostBackTrigger = New AsyncPostBackTrigger()
            ' Triggers name their controls by ID string. Renaming btnProcess or btSearch without
            ' updating these strings leaves the trigger pointing at a control that does not exist,
            ' and the panel fails when it resolves the trigger.
            trigger.ControlID = "btnProcess"
            trigger.EventName = "Click"
            Return trigger
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control38() As AsyncPostBackTrigger
            Dim trigger As AsyncPostBackTrigger = New AsyncPostBackTrigger()
            trigger.ControlID = "btSearch"
            trigger.EventName = "Click"
            Return trigger
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control36(__ctrl As UpdatePanelTriggerCollection)
            ' Both buttons already sit inside the panel. Listing them as asynchronous triggers
            ' keeps their clicks as partial postbacks whatever ChildrenAsTriggers is set to.
            Dim processTrigger As AsyncPostBackTrigger = Me.__BuildControl__control37()
            __ctrl.Add(processTrigger)
            Dim searchTrigger As AsyncPostBackTrigger = Me.__BuildControl__control38()
            __ctrl.Add(searchTrigger)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlUpdatePanel1() As UpdatePanel
            Dim ctrl As UpdatePanel = New UpdatePanel()
            Me.UpdatePanel1 = ctrl
            ' The content is supplied as a template, so the inherited fields for controls inside
            ' it stay Nothing until UpdatePanel1 instantiates the template.
            ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control11))
            ctrl.ID = "UpdatePanel1"
            ' Triggers are added after the ID is set, through the panel's Triggers collection.
            Me.__BuildControl__control36(ctrl.Triggers)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnCentralHospital() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ' Sits outside UpdatePanel1, so a partial postback does not re-render it. A value the
            ' server writes here during an asynchronous postback does not reach the browser unless
            ' it is sent some other way.
            Me.hdnCentralHospital = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnCentralHospital"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlMonthlyStockProcess() As HtmlForm
            Dim ctrl As HtmlForm = New HtmlForm()
            Me.MonthlyStockProcess = ctrl
            ctrl.ID = "MonthlyStockProcess"
            ' The form's method attribute is set to "get" rather than left at the default.
            ctrl.Method = "get"
            Dim scriptManager As ScriptManager
            Dim progress As UpdateProgress
            Dim panel As UpdatePanel
            Dim centralHospitalHidden As HtmlInputHidden
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            ' The order inside the form is ScriptManager, UpdateProgress, UpdatePanel, then the
            ' central-hospital hidden field. The ScriptManager has to come first.
            scriptManager = Me.__BuildControlScriptManager1()
            parser.AddParsedSubObject(scriptManager)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            progress = Me.__BuildControlupdateProgress2()
            parser.AddParsedSubObject(progress)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            panel = Me.__BuildControlUpdatePanel1()
            parser.AddParsedSubObject(panel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            centralHospitalHidden = Me.__BuildControlhdnCentralHospital()
            parser.AddParsedSubObject(centralHospitalHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(__ctrl As pharmacystore_monthlystockprocess_aspx)
            ' Culture is initialized before any control is built, so culture-dependent work during
            ' construction already uses the request's culture.
            Me.InitializeCulture()
            Dim head As HtmlHead
            Dim form As HtmlForm
            Dim parser As IParserAccessor = __ctrl
            ' The page's output is these literals and the head and form controls, in the order
            ' added: doctype and html opening, head, body opening, form, and closing tags.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            head = Me.__BuildControlHead1()
            parser.AddParsedSubObject(head)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            form = Me.__BuildControlMonthlyStockProcess()
            parser.AddParsedSubObject(form)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' The base class initializes first. The resource pointer is set next because the tree
            ' built right after reads slices of the resource through
            ' CreateResourceBasedLiteralControl.
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            ' Registers the .aspx and .aspx.vb dependencies cached by the first constructor.
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' Turns on request validation. The check then runs when Form, QueryString or Cookies
            ' are first read, not at this call.
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' A fixed number that the framework compares to identify this page type and its
            ' control tree layout.
            Return 90799939
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As HttpContext)
            ' Adds nothing to the base handling and passes the context straight through.
            MyBase.ProcessRequest(context)
        End Sub

    End Class
End Namespace
