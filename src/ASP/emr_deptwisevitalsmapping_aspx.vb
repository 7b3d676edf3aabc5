Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    ''' <summary>
    ''' Builds the department-wise vitals mapping page in code. The page has a head, and a form
    ''' whose update panel holds a department list, a repeater of vital rows and save and close
    ''' buttons. Built controls are stored in the fields of the EMR_DeptWiseVitalsMapping base class
    ''' and wired to its handlers, so the logic there can reach them. IRequiresSessionState gives
    ''' the page read and write access to the session.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class emr_deptwisevitalsmapping_aspx
        Inherits Global.EMR_DeptWiseVitalsMapping
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' These three are shared by every instance in the application domain; the first
        ''' constructor call fills them and later pages reuse the same markup resource and
        ''' dependency list.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the page's static markup; the tree builders cut literal controls from it by start
        ''' and length rather than keeping each piece as a string.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped form of the two file paths built in the constructor, handed to each page in
        ''' FrameworkInitialize and registered as the page's file dependencies.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/EMR/DeptWiseVitalsMapping.aspx"
            ' Only the first instance reads the resource and builds the dependencies. The flag is
            ' set after both fields are assigned, so any later instance finds them filled.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' New String(1) {} makes an array with upper bound 1, so it has two slots: the
                ' markup file and its code-behind.
                Dim dependencies As String() = New String(1) {}
                dependencies(0) = "~/EMR/DeptWiseVitalsMapping.aspx"
                dependencies(1) = "~/EMR/DeptWiseVitalsMapping.aspx.vb"
                __fileDependencies = GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' Server.ScriptTimeout is counted in seconds and is set again on every construction;
            ' this value lets requests of this page run far longer than the default limit.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' False means handlers in the base class, such as a method named Page_Load, are not
        ''' attached by their names. Each must be hooked with Handles or AddHandler, as
        ''' ddlDepartment's change handler is below.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlMeta
            Dim ctrl As HtmlMeta = New HtmlMeta()
            CType(ctrl, IAttributeAccessor).SetAttribute("http-equiv", "Content-Type")
            ctrl.Content = "text/html; charset=utf-8"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlTitle
            Dim ctrl As HtmlTitle = New HtmlTitle()
            Dim parser As IParserAccessor = ctrl
            ' The title text is added as a parsed literal child, which HtmlTitle renders between
            ' its title tags.
            parser.AddParsedSubObject(New LiteralControl("Department Wise Vitals Mapping"))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlLink
            Dim ctrl As HtmlLink = New HtmlLink()
            ' The href is relative to the page's folder, so with the page under ~/EMR the
            ' stylesheets are looked up one level above it.
            ctrl.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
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
            ctrl.Href = "../css/EMRPatientRecord.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As HtmlLink
            Dim ctrl As HtmlLink = New HtmlLink()
            ctrl.Href = "../CSS/jquery.datetimepicker.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the head in document order: meta, title, three stylesheet links, a block of
        ''' resource markup, the date-time picker stylesheet, then a second block. Later stylesheets
        ''' override equal rules of earlier ones, so moving a link can change the page's look.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlHead
            Dim ctrl As HtmlHead = New HtmlHead("head")
            Dim meta As HtmlMeta = __BuildControl__control3()
            Dim title As HtmlTitle
            Dim link1, link2, link3, link4 As HtmlLink
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(meta)
            title = __BuildControl__control4()
            parser.AddParsedSubObject(title)
            link1 = __BuildControl__control5()
            parser.AddParsedSubObject(link1)
            link2 = __BuildControl__control6()
            parser.AddParsedSubObject(link2)
            link3 = __BuildControl__control7()
            parser.AddParsedSubObject(link3)
            ' Takes 617 characters from offset 0 of the shared resource. The next block starts at
            ' 617 and runs 5793 characters, so it ends at 6410, where the repeater header's first
            ' block begins. Each resource block continues where the previous one ended, so the
            ' offsets must stay in step with the resource.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 617, True))
            link4 = __BuildControl__control8()
            parser.AddParsedSubObject(link4)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(617, 5793, True))
            Return ctrl
        End Function

        ''' <summary>
        ''' Assigning the base-class field lets the page's own code reach the script manager. A page
        ''' may hold only one, and it carries the partial postbacks of UpdatePanel1.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager1() As ScriptManager
            Dim ctrl As ScriptManager = New ScriptManager()
            ScriptManager1 = ctrl
            ctrl.ID = "ScriptManager1"
            Return ctrl
        End Function

        ''' <summary>
        ''' Holds the content of the progress template: a div shown while a partial postback is in
        ''' flight.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control9(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <div class=""divLoadStatus"" style=""top: 4px"">" & vbCrLf & "                    Working...Please Wait..." & vbCrLf & "                </div>" & vbCrLf & "            "))
        End Sub

        ''' <summary>
        ''' With no AssociatedUpdatePanelID set, this progress display answers to partial postbacks
        ''' from any update panel on the page, including the one ddlDepartment starts.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControldivLoadMessage() As UpdateProgress
            Dim ctrl As UpdateProgress = New UpdateProgress()
            divLoadMessage = ctrl
            ctrl.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control9))
            ctrl.ID = "divLoadMessage"
            Return ctrl
        End Function

        ''' <summary>
        ''' The department list posts back as soon as the selection changes. Because it sits inside
        ''' UpdatePanel1 the postback is partial, and the base class's
        ''' ddlDepartment_SelectedIndexChanged runs on the server.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlddlDepartment() As DropDownList
            Dim ctrl As DropDownList = New DropDownList()
            ddlDepartment = ctrl
            ctrl.TemplateControl = Me
            ' ApplyStyleSheetSkin applies a skin from the page's stylesheet theme, if one is set,
            ' before the explicit properties below are assigned.
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ddlDepartment"
            ctrl.AutoPostBack = True
            CType(ctrl, IAttributeAccessor).SetAttribute("name", "ddlDepartment")
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "width: 240px;")
            ctrl.CssClass = "Mandatory"
            AddHandler ctrl.SelectedIndexChanged, AddressOf ddlDepartment_SelectedIndexChanged
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As HtmlTableCell
            Dim ctrl As HtmlTableCell = New HtmlTableCell("th")
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Order")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 20%;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl("Order" & vbCrLf & "                                                "))
            Return ctrl
        End Function

        ''' <summary>
        ''' The two header checkboxes post nothing back and have no server handler; their CssClass
        ''' values SelAllOp and SelAllIp are what tell them apart in the rendered page.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As CheckBox
            Dim ctrl As CheckBox = New CheckBox()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ToolTip = "Mark/Unmark All"
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "margin-right: 18px;")
            ctrl.ID = "chkmarkAllOp"
            ' On an asp CheckBox, CssClass and any added attribute are written on a span that
            ' wraps the input, not on the input itself.
            ctrl.CssClass = "SelAllOp"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As CheckBox
            Dim ctrl As CheckBox = New CheckBox()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ToolTip = "Mark/Unmark All"
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "margin-right: 18px;")
            ctrl.ID = "chkmarkAllIp"
            ctrl.CssClass = "SelAllIp"
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the repeater header from resource markup for the table opening and column heads,
        ''' the Order th, and the two mark-all checkboxes. The blocks sit at offsets 6410, 7080 and
        ''' 7362 with lengths 670, 282 and 338, ending at 7700, where the content template's first
        ''' block starts.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control11(ByVal __ctrl As Control)
            Dim orderCell As HtmlTableCell
            Dim markAllOp, markAllIp As CheckBox
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6410, 670, True))
            orderCell = __BuildControl__control12()
            parser.AddParsedSubObject(orderCell)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7080, 282, True))
            markAllOp = __BuildControl__control13()
            parser.AddParsedSubObject(markAllOp)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7362, 338, True))
            markAllIp = __BuildControl__control14()
            parser.AddParsedSubObject(markAllIp)
            ' The header closes the header row and opens tbody, and the footer closes tbody and
            ' the table. The item rows therefore always land inside one table body, even when
            ' there are no rows.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                </th>" & vbCrLf & "                                            </tr>" & vbCrLf & "                                        </thead>" & vbCrLf & "                                        <tbody>" & vbCrLf & "                                "))
        End Sub

        ''' <summary>
        ''' A DataBoundLiteralControl with two static strings and one bound string renders static 0,
        ''' then bound 0, then static 1. Here that gives the row and first cell opening, the Slno
        ''' value, and then the line break.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As DataBoundLiteralControl
            Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                    <tr style=""width: 100%;"">" & vbCrLf & "                                        <td class=""Slno"" style=""width: 10%;"">")
            ctrl.SetStaticString(1, vbCrLf & "                                            ")
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control16
            Return ctrl
        End Function

        ''' <summary>
        ''' Runs once per row when the repeater is bound. DataItem is read by column name through
        ''' late binding, so the bound source must offer a Slno column; a missing column fails at
        ''' bind time.
        ''' </summary>
        Public Sub __DataBind__control16(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            container = CType(target.BindingContainer, RepeaterItem)
            ' Convert.ToString turns a DBNull value into an empty string, so a null Slno renders
            ' an empty cell instead of failing.
            target.SetDataBoundString(0, Convert.ToString(container.DataItem("Slno"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnSlno"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control17
            Return ctrl
        End Function

        ''' <summary>
        ''' Keeps the row's Slno in a hidden input so it posts back with the form. The repeater item
        ''' is a naming container, so the repeated ID hdnSlno is unique per row on the client.
        ''' </summary>
        Public Sub __DataBinding__control17(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            container = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(container.DataItem("Slno"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As DataBoundLiteralControl
            Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td class=""DvcType"" style=""width: 30%;"">")
            ctrl.SetStaticString(1, vbCrLf & "                                            ")
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control18
            Return ctrl
        End Function

        ''' <summary>
        ''' Writes DVC_TYPE as the vital's visible name. The hidden field hdnVitalType carries the
        ''' same value back with the form, since literal text does not post back.
        ''' </summary>
        Public Sub __DataBind__control18(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            container = CType(target.BindingContainer, RepeaterItem)
            target.SetDataBoundString(0, Convert.ToString(container.DataItem("DVC_TYPE"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnVitalType"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control19
            Return ctrl
        End Function

        Public Sub __DataBinding__control19(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            container = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(container.DataItem("DVC_TYPE"), CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' The order box accepts two characters, which allows 0 to 99 when only digits are typed;
        ''' its keypress calls the page script function numOnly.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As HtmlInputText
            Dim ctrl As HtmlInputText = New HtmlInputText()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "txtVitalOrder")
            ctrl.ID = "txtVitalOrder"
            CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return numOnly(event)")
            ctrl.MaxLength = 2
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control20
            Return ctrl
        End Function

        ''' <summary>
        ''' Fills the box from DVN_ORDER; a null order gives an empty box.
        ''' </summary>
        Public Sub __DataBinding__control20(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim target As HtmlInputText = CType(sender, HtmlInputText)
            container = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(container.DataItem("DVN_ORDER"), CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' The active checkboxes have no data binding, and nothing in this template sets their
        ''' Checked state from the row. Each row's saved flag is carried only by the hidden fields
        ''' hdnActiveOp and hdnActiveIp.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As CheckBox
            Dim ctrl As CheckBox = New CheckBox()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "chkActiveOp"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "txtVitalOrder chkboxClassOp")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnActiveOp"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control22
            Return ctrl
        End Function

        ''' <summary>
        ''' Holds the row's DVC_OPACTIVE value as text. VitalsBLL's filter counts a row as active
        ''' where this column is 'Y'.
        ''' </summary>
        Public Sub __DataBinding__control22(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            container = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(container.DataItem("DVC_OPACTIVE"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As CheckBox
            Dim ctrl As CheckBox = New CheckBox()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "chkActiveIp"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "txtVitalOrder chkboxClassIp")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As HtmlInputHidden
            Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnActiveIp"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control24
            Return ctrl
        End Function

        ''' <summary>
        ''' Works the same way as hdnActiveOp, for the inpatient flag DVC_IPACTIVE.
        ''' </summary>
        Public Sub __DataBinding__control24(ByVal sender As Object, ByVal e As EventArgs)
            Dim container As RepeaterItem
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            container = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(container.DataItem("DVC_IPACTIVE"), CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Builds one repeater row of five cells: serial number, vital type, order box, outpatient
        ''' active and inpatient active, with each checkbox followed by its hidden flag. The
        ''' template runs once per data row and its controls are not assigned to page fields, so
        ''' code must find them in each RepeaterItem by ID.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control15(ByVal __ctrl As Control)
            Dim slnoLiteral As DataBoundLiteralControl = __BuildControl__control16()
            Dim slnoHidden As HtmlInputHidden
            Dim typeLiteral As DataBoundLiteralControl
            Dim typeHidden As HtmlInputHidden
            Dim orderText As HtmlInputText
            Dim activeOpCheck As CheckBox
            Dim activeOpHidden As HtmlInputHidden
            Dim activeIpCheck As CheckBox
            Dim activeIpHidden As HtmlInputHidden
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(slnoLiteral)
            slnoHidden = __BuildControl__control17()
            parser.AddParsedSubObject(slnoHidden)
            typeLiteral = __BuildControl__control18()
            parser.AddParsedSubObject(typeLiteral)
            typeHidden = __BuildControl__control19()
            parser.AddParsedSubObject(typeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td class=""Order"" style=""width: 20%;"">" & vbCrLf & "                                            "))
            orderText = __BuildControl__control20()
            parser.AddParsedSubObject(orderText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td class=""Slno"" style=""width: 20%; text-align: center;"">" & vbCrLf & "                                            "))
            activeOpCheck = __BuildControl__control21()
            parser.AddParsedSubObject(activeOpCheck)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            activeOpHidden = __BuildControl__control22()
            parser.AddParsedSubObject(activeOpHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                        <td class=""Slno"" style=""width: 20%; text-align: center;"">" & vbCrLf & "                                            "))
            activeIpCheck = __BuildControl__control23()
            parser.AddParsedSubObject(activeIpCheck)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            activeIpHidden = __BuildControl__control24()
            parser.AddParsedSubObject(activeIpHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                    </tr>" & vbCrLf & "                                "))
        End Sub

        ''' <summary>
        ''' Closes the tbody opened in the header and then the table itself.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control25(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </tbody>" & vbCrLf & "                                    </table>                                " & vbCrLf & "                                "))
        End Sub

        ''' <summary>
        ''' The three templates are kept as builders and run when the repeater creates its header,
        ''' items and footer, that is, when it is bound or rebuilt from view state.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlrptDeptVitMap() As Repeater
            Dim ctrl As Repeater = New Repeater()
            rptDeptVitMap = ctrl
            ctrl.TemplateControl = Me
            ctrl.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control11))
            ctrl.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control15))
            ctrl.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control25))
            ctrl.ID = "rptDeptVitMap"
            Return ctrl
        End Function

        ''' <summary>
        ''' The save button has type button, so clicking it does not submit the form, and no server
        ''' click handler is attached here.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnSave() As HtmlInputButton
            Dim ctrl As HtmlInputButton = New HtmlInputButton()
            btnSave = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "btnSave"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            ctrl.Value = "Save [Alt+S]"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "height: 30px; width: 110px;")
            CType(ctrl, IAttributeAccessor).SetAttribute("accesskey", "S")
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the content of UpdatePanel1: resource markup, the department list, more markup,
        ''' the repeater, more markup and the save button, then a plain close button. The offsets
        ''' continue 7700 + 1424 = 9124, 9124 + 277 = 9401, and 9401 + 345 = 9746.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control10(ByVal __ctrl As Control)
            Dim departmentList As DropDownList
            Dim vitalsRepeater As Repeater
            Dim saveButton As HtmlInputButton
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7700, 1424, True))
            departmentList = __BuildControlddlDepartment()
            parser.AddParsedSubObject(departmentList)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(9124, 277, True))
            vitalsRepeater = __BuildControlrptDeptVitMap()
            parser.AddParsedSubObject(vitalsRepeater)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(9401, 345, True))
            saveButton = __BuildControlbtnSave()
            parser.AddParsedSubObject(saveButton)
            ' btnClose is literal markup, not a server control, so the server code has no field or
            ' event for it.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <input id=""btnClose"" type=""button"" class=""NewButton"" value=""Close [Alt+O]"" style=""height: 30px; width: 110px;"" accesskey=""O"" />" & vbCrLf & "                </div>" & vbCrLf & "            "))
        End Sub

        ''' <summary>
        ''' The content builder runs when the panel instantiates its template, and only then are the
        ''' ddlDepartment, rptDeptVitMap and btnSave fields assigned.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlUpdatePanel1() As UpdatePanel
            Dim ctrl As UpdatePanel = New UpdatePanel()
            UpdatePanel1 = ctrl
            ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control10))
            ctrl.ID = "UpdatePanel1"
            Return ctrl
        End Function

        ''' <summary>
        ''' The script manager is added before the progress control and the update panel, which need
        ''' it to be in the tree ahead of them.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            Dim ctrl As HtmlForm = New HtmlForm()
            form1 = ctrl
            ctrl.ID = "form1"
            Dim scriptManagerCtrl As ScriptManager
            Dim progressCtrl As UpdateProgress
            Dim panelCtrl As UpdatePanel
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            scriptManagerCtrl = __BuildControlScriptManager1()
            parser.AddParsedSubObject(scriptManagerCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            progressCtrl = __BuildControldivLoadMessage()
            parser.AddParsedSubObject(progressCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            panelCtrl = __BuildControlUpdatePanel1()
            parser.AddParsedSubObject(panelCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Lays out the whole document: the doctype and html opening, the head, the body with the
        ''' form, then the closing tags. InitializeCulture runs first, before any control is
        ''' created.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As emr_deptwisevitalsmapping_aspx)
            InitializeCulture()
            Dim head As HtmlHead
            Dim form As HtmlForm
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            head = __BuildControl__control2()
            parser.AddParsedSubObject(head)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            form = __BuildControlform1()
            parser.AddParsedSubObject(form)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        ''' <summary>
        ''' The string resource pointer must be set before the tree is built, because every resource
        ''' literal reads from it; the file dependencies are added afterwards.
        ''' </summary>
        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' ValidateInput turns on request validation for this page, so posted form values,
            ' query strings and cookies that look like markup are refused when they are read.
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed number for this page type that ASP.NET uses when checking posted view
        ''' state. Changing it makes view state saved under the old number fail to load.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 1994088426
        End Function

        ''' <summary>
        ''' Adds nothing to the base handling; the request runs through the inherited page life
        ''' cycle.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
