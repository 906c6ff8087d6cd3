' Builds the full control tree and static markup for a consumption and return entry page; the
' page's behaviour lives in the base class CSSD_ConsumptionandReturnEntry. FrameworkInitialize
' registers a shared string resource and then calls __BuildControlTree, which assembles the head,
' the form, a script manager, a progress indicator and one UpdatePanel. That panel holds a patient
' search bar, a paged patient GridView, a kit entry panel and a Repeater of kit detail rows. Each
' builder function creates a control, stores it in the matching base-class field and returns it to
' its parent builder, so the call nesting follows the page layout. Data-binding handlers fill grid
' and repeater cells from each bound row when the base class binds data, and long static markup is
' written as contiguous slices of the shared resource.
Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    ''' <summary>
    ''' Page class for the .aspx path set in the constructor. It inherits fields and event code from
    ''' CSSD_ConsumptionandReturnEntry. Implementing IRequiresSessionState makes session state
    ''' available during the request, which the head renderer needs because it reads
    ''' Session("OutletCode"); without this marker, that read would fail.
    ''' </summary>
    <Global.System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class cssd_consumptionandreturnentry_aspx
        Inherits Global.CSSD_ConsumptionandReturnEntry
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Shared by every instance in the application domain. The first constructor to run sets it
        ''' to True after loading the resource and dependency list, so later instances skip that
        ''' work and reuse the shared fields below.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the page's static markup as one block. FrameworkInitialize registers it with
        ''' SetStringResourcePointer, and later calls address pieces of it by offset and length.
        ''' Those calls must stay in step with the block's contents.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped list of the files this page depends on. It is built once and attached to every
        ''' request in FrameworkInitialize, so a change to either listed file invalidates the
        ''' compiled page.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            ' Set before the shared initialisation below, because ReadStringResource and
            ' GetWrappedFileDependencies work relative to the page's own virtual path.
            Me.AppRelativeVirtualPath = "~/CSSD/ConsumptionandReturnEntry.aspx"
            ' Only the first instance loads the resource and dependency list; later constructors
            ' see True and leave the shared fields as they are.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' In Visual Basic the bound in New String(1) is the upper index, so the array has
                ' two slots, 0 and 1, one for each path assigned below.
                Dim dependencies() As String = New String(1) {}
                dependencies(0) = "~/CSSD/ConsumptionandReturnEntry.aspx"
                dependencies(1) = "~/CSSD/ConsumptionandReturnEntry.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is measured in seconds, so 30,000,000 allows a request about 347 days
            ' (30,000,000 / 86,400) before the server stops it. This runs in every constructor,
            ' not only the first.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off automatic wiring of handlers such as Page_Load by method name.
        ''' Any page event code in the base class runs only if it is attached with a Handles clause
        ''' or AddHandler.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' The meta tag declares UTF-8, which matches the UTF-8 writer the head renderer uses for
        ''' its resource slices. Changing one without the other would make the browser misread
        ''' non-ASCII characters.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlMeta
            Dim __ctrl As New HtmlMeta()
            CType(__ctrl, IAttributeAccessor).SetAttribute("http-equiv", "Content-Type")
            __ctrl.Content = "text/html; charset=utf-8"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Title element whose text is one literal child. The trailing space in the text is kept in
        ''' the rendered title.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlTitle
            Dim __ctrl As New HtmlTitle()
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New LiteralControl("Consumption And Return "))
            Return __ctrl
        End Function

        ''' <summary>
        ''' The link paths are relative to the page folder ~/CSSD/. For example, ../css/EMRStyle.css
        ''' resolves to ~/css/EMRStyle.css, so moving the page to another folder depth breaks every
        ''' stylesheet link built here.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlLink
            Dim __ctrl As New HtmlLink()
            __ctrl.Href = "../css/EMRStyle.css"
            CType(__ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As HtmlLink
            Dim __ctrl As New HtmlLink()
            __ctrl.Href = "../css/EMRPatientRecord.css"
            CType(__ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As HtmlLink
            Dim __ctrl As New HtmlLink()
            __ctrl.Href = "../css/NSStyle.css"
            CType(__ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return __ctrl
        End Function

        ''' <summary>
        ''' Unlike the three links before it, this one sets only rel and no type attribute; browsers
        ''' treat a rel="stylesheet" link as CSS either way.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As HtmlLink
            Dim __ctrl As New HtmlLink()
            __ctrl.Href = "../CSS/bluestyle.css"
            CType(__ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            Return __ctrl
        End Function

        ''' <summary>
        ''' Loads a jQuery UI theme stylesheet, so jQuery UI widgets used by the page's client
        ''' script take the cupertino look.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As HtmlLink
            Dim __ctrl As New HtmlLink()
            __ctrl.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            CType(__ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            Return __ctrl
        End Function

        ''' <summary>
        ''' The seven children are added in the order control3 to control9, so they become
        ''' Controls(0) to Controls(6). __Render__control2 renders them by those indexes, so the two
        ''' methods must change together.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlHead
            Dim __ctrl As New HtmlHead("head")
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(Me.__BuildControl__control3())
            __parser.AddParsedSubObject(Me.__BuildControl__control4())
            __parser.AddParsedSubObject(Me.__BuildControl__control5())
            __parser.AddParsedSubObject(Me.__BuildControl__control6())
            __parser.AddParsedSubObject(Me.__BuildControl__control7())
            __parser.AddParsedSubObject(Me.__BuildControl__control8())
            __parser.AddParsedSubObject(Me.__BuildControl__control9())
            ' Replaces the head's default rendering with __Render__control2. From then on, only
            ' what that method writes reaches the output, so a child added here but not rendered
            ' there would silently vanish.
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control2))
            Return __ctrl
        End Function

        ''' <summary>
        ''' Writes the head: first the seven children by index, then static markup, then the
        ''' session's OutletCode, then more static markup. The static pieces come from the shared
        ''' resource in two back-to-back slices, so the session value lands at a fixed point inside
        ''' that markup.
        ''' </summary>
        Private Sub __Render__control2(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            parameterContainer.Controls(0).RenderControl(__w)
            parameterContainer.Controls(1).RenderControl(__w)
            parameterContainer.Controls(2).RenderControl(__w)
            parameterContainer.Controls(3).RenderControl(__w)
            parameterContainer.Controls(4).RenderControl(__w)
            parameterContainer.Controls(5).RenderControl(__w)
            parameterContainer.Controls(6).RenderControl(__w)
            ' The first slice covers resource offsets 0 to 3375 (length 3376). The second starts
            ' at 3376, exactly where the first ends, and the session value is written between
            ' them.
            Me.WriteUTF8ResourceString(__w, 0, 3376, True)
            ' The session value is written as given, without HTML encoding. If the key is absent,
            ' Session returns Nothing and the TextWriter writes nothing for it, so the two slices
            ' join with no value between them.
            __w.Write(Me.Session("OutletCode"))
            ' The length 2282 ends this slice at offset 5658 (3376 + 2282), which is where the
            ' repeater header's resource slice begins.
            Me.WriteUTF8ResourceString(__w, 3376, 2282, True)
        End Sub

        ''' <summary>
        ''' ScriptManager1 is the first control in the form. It must be present before UpdatePanel1
        ''' and divLoadMessage, which depend on it for partial postbacks and progress display.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager1() As ScriptManager
            Dim __ctrl As New ScriptManager()
            Me.ScriptManager1 = __ctrl
            __ctrl.ID = "ScriptManager1"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Template content for the progress indicator: a divLoadStatus block with a waiting
        ''' message. It is instantiated inside divLoadMessage, not directly in the form.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control10(ByVal __ctrl As Control)
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <div class=""divLoadStatus"">" & vbCrLf & "                    Processing.. Please Wait...</div>" & vbCrLf & "            "))
        End Sub

        ''' <summary>
        ''' With no AssociatedUpdatePanelID set, this indicator shows for any asynchronous postback
        ''' on the page. That includes postbacks from search, load and save, since all of them sit
        ''' inside UpdatePanel1.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControldivLoadMessage() As UpdateProgress
            Dim __ctrl As New UpdateProgress()
            Me.divLoadMessage = __ctrl
            __ctrl.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control10))
            __ctrl.ID = "divLoadMessage"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Search box for the patient number. MaxLength 10 caps typing in the browser only; a
        ''' posted value is not cut to that length on the server.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtSearchPatientID() As HtmlInputText
            Dim __ctrl As New HtmlInputText()
            Me.txtSearchPatientID = __ctrl
            __ctrl.Name = "txtPatientID"
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
            __ctrl.ID = "txtSearchPatientID"
            ' Returning the handler's result from onkeypress lets the function cancel a keystroke
            ' by returning false. The filtering happens only in the browser, and a pasted value
            ' skips it.
            CType(__ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return ValidAlphabet(event);")
            __ctrl.MaxLength = 10
            CType(__ctrl, IAttributeAccessor).SetAttribute("placeholder", "PatientID")
            CType(__ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText EnableSelection")
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width: 20%")
            Return __ctrl
        End Function

        ''' <summary>
        ''' Mobile search box that allows up to 25 characters. Keystrokes pass through numPlusOnly,
        ''' and the title attribute gives a hover hint.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtSearchMobile() As HtmlInputText
            Dim __ctrl As New HtmlInputText()
            Me.txtSearchMobile = __ctrl
            __ctrl.Name = "txtSearchMobile"
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
            __ctrl.ID = "txtSearchMobile"
            CType(__ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return numPlusOnly(event);")
            __ctrl.MaxLength = 25
            CType(__ctrl, IAttributeAccessor).SetAttribute("title", "Give Mobile")
            CType(__ctrl, IAttributeAccessor).SetAttribute("placeholder", "Mobile")
            CType(__ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText")
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width: 20%")
            Return __ctrl
        End Function

        ''' <summary>
        ''' Name search box, capped at 40 characters and filtered by the same ValidAlphabet handler
        ''' as the patient number box.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtSearchFullName() As HtmlInputText
            Dim __ctrl As New HtmlInputText()
            Me.txtSearchFullName = __ctrl
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
            __ctrl.ID = "txtSearchFullName"
            CType(__ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return ValidAlphabet(event);")
            __ctrl.MaxLength = 40
            CType(__ctrl, IAttributeAccessor).SetAttribute("placeholder", "Patient Name")
            CType(__ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText")
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width: 28%;" & vbCrLf & "                        margin-top: 3px;")
            Return __ctrl
        End Function

        ''' <summary>
        ''' One-character gender search box. The text-transform style only changes how the letter is
        ''' displayed, so a typed "m" is still posted as lowercase "m".
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtSearchGender() As HtmlInputText
            Dim __ctrl As New HtmlInputText()
            Me.txtSearchGender = __ctrl
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
            __ctrl.ID = "txtSearchGender"
            CType(__ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return ValidAlphabet(event);")
            CType(__ctrl, IAttributeAccessor).SetAttribute("placeholder", "M/F")
            CType(__ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText")
            __ctrl.MaxLength = 1
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width: 5%; margin-top: 3px;" & vbCrLf & "                        text-transform: uppercase;")
            Return __ctrl
        End Function

        ''' <summary>
        ''' Date-of-birth search box with no keypress filter. MaxLength 10 is exactly the length of
        ''' the dd/mm/yyyy pattern in the placeholder (2 + 1 + 2 + 1 + 4).
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtSearchDOB() As HtmlInputText
            Dim __ctrl As New HtmlInputText()
            Me.txtSearchDOB = __ctrl
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
            __ctrl.ID = "txtSearchDOB"
            __ctrl.MaxLength = 10
            CType(__ctrl, IAttributeAccessor).SetAttribute("placeholder", "DOB [dd/mm/yyyy]")
            CType(__ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText")
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width: 20%; margin-top: 3px;")
            Return __ctrl
        End Function

        ''' <summary>
        ''' Email search box, capped at 70 characters, with no keypress filter.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtSearchEmail() As HtmlInputText
            Dim __ctrl As New HtmlInputText()
            Me.txtSearchEmail = __ctrl
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
            __ctrl.ID = "txtSearchEmail"
            CType(__ctrl, IAttributeAccessor).SetAttribute("placeholder", "Email")
            CType(__ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText")
            __ctrl.MaxLength = 70
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width: 20%; margin-top: 3px;")
            Return __ctrl
        End Function

        ''' <summary>
        ''' Nationality search box, capped at 20 characters. Keystrokes pass through alphabetOnly
        ''' rather than the ValidAlphabet handler used by the name boxes.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtSearchNationality() As HtmlInputText
            Dim __ctrl As New HtmlInputText()
            Me.txtSearchNationality = __ctrl
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
            __ctrl.ID = "txtSearchNationality"
            CType(__ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return alphabetOnly(event);")
            __ctrl.MaxLength = 20
            CType(__ctrl, IAttributeAccessor).SetAttribute("placeholder", "Nationality")
            CType(__ctrl, IAttributeAccessor).SetAttribute("class", "AppSearchText")
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width: 28%;" & vbCrLf & "                        margin-top: 3px;")
            Return __ctrl
        End Function

        ''' <summary>
        ''' Search button. Because its type is submit and it sits inside UpdatePanel1, a click posts
        ''' the form as a partial postback that refreshes only the panel.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnSearch() As HtmlButton
            Dim __ctrl As New HtmlButton()
            Me.btnSearch = __ctrl
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "submit")
            __ctrl.ID = "btnSearch"
            ' Browsers bind accesskey R to a browser-specific modifier; the visible label names
            ' Alt+R.
            CType(__ctrl, IAttributeAccessor).SetAttribute("accesskey", "R")
            CType(__ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width:100px;height:30px;" & vbCrLf & "                            margin-right: 111px;" & vbCrLf & "                            float: right;" & vbCrLf & "                            margin-top: -23px;" & vbCrLf & "                            ")
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            Search[Alt+R]"))
            Return __ctrl
        End Function

        ''' <summary>
        ''' Clear button. Its type is button, so the browser does not submit the form on its own
        ''' when it is clicked, unlike btnSearch.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnClear() As HtmlButton
            Dim __ctrl As New HtmlButton()
            Me.btnClear = __ctrl
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "button")
            __ctrl.ID = "btnClear"
            CType(__ctrl, IAttributeAccessor).SetAttribute("accesskey", "C")
            CType(__ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            ' Absolute positioning with right: 8px places this button against the nearest
            ' positioned ancestor, not next to btnSearch in the flow.
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", vbCrLf & "                            right: 8px;" & vbCrLf & "                            position: absolute;" & vbCrLf & "                         " & vbCrLf & "                            width: 104px;" & vbCrLf & "                            height: 30px;" & vbCrLf & "                            margin-top: -23px;" & vbCrLf & "                            ")
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            Clear[Alt+C]" & vbCrLf & "                    "))
            Return __ctrl
        End Function

        ''' <summary>
        ''' Search bar container, whose children render in the order added here. The &lt;br /&gt;
        ''' literal splits it into two rows: patient number, mobile, name and gender first, then
        ''' birth date, email, nationality and the two buttons.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlAppSearch() As HtmlGenericControl
            Dim __ctrl As New HtmlGenericControl("div")
            Me.AppSearch = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ID = "AppSearch"
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            __parser.AddParsedSubObject(Me.__BuildControltxtSearchPatientID())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            __parser.AddParsedSubObject(Me.__BuildControltxtSearchMobile())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    " & vbCrLf & "                    " & vbCrLf & "                    "))
            __parser.AddParsedSubObject(Me.__BuildControltxtSearchFullName())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            __parser.AddParsedSubObject(Me.__BuildControltxtSearchGender())
            ' This literal is the only line break in the search bar. Moving it changes which
            ' fields share the first row.
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <br />" & vbCrLf & "                    "))
            __parser.AddParsedSubObject(Me.__BuildControltxtSearchDOB())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            __parser.AddParsedSubObject(Me.__BuildControltxtSearchEmail())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            __parser.AddParsedSubObject(Me.__BuildControltxtSearchNationality())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            __parser.AddParsedSubObject(Me.__BuildControlbtnSearch())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            __parser.AddParsedSubObject(Me.__BuildControlbtnClear())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Return __ctrl
        End Function

        ''' <summary>
        ''' Header style for grdPatients; the CSS class grdHeader is applied to the header row.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control12(ByVal __ctrl As TableItemStyle)
            __ctrl.CssClass = "grdHeader"
        End Sub

        ''' <summary>
        ''' NumericFirstLast shows numbered page links plus First and Last links once the page count
        ''' exceeds the numeric button count.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control13(ByVal __ctrl As PagerSettings)
            __ctrl.Mode = PagerButtons.NumericFirstLast
            __ctrl.FirstPageText = "First"
            __ctrl.NextPageText = "Next"
            __ctrl.PreviousPageText = "Prev."
            __ctrl.LastPageText = "Last"
        End Sub

        ''' <summary>
        ''' Pager row style; the CSS class pgr styles the page links.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control14(ByVal __ctrl As TableItemStyle)
            __ctrl.CssClass = "pgr"
        End Sub

        ''' <summary>
        ''' Select icon placed in each patient row. Clicking it posts back through the grid's
        ''' command event with CommandName SelectItem and the row's patient number as the argument.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As ImageButton
            Dim __ctrl As New ImageButton()
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "imgEdit"
            __ctrl.ToolTip = "Select"
            __ctrl.ImageUrl = "../img/Select.png"
            __ctrl.Width = New Unit(12.0R, UnitType.Pixel)
            __ctrl.Height = New Unit(12.0R, UnitType.Pixel)
            CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "border: none;")
            ' The command name is what a RowCommand handler compares against to tell this click
            ' apart from paging commands, which use their own names.
            __ctrl.CommandName = "SelectItem"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control18
            Return __ctrl
        End Function

        ''' <summary>
        ''' Runs when each grid row binds. It reads the row's data item through the button's binding
        ''' container, a GridViewRow, which implements IDataItemContainer.
        ''' </summary>
        Public Sub __DataBinding__control18(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As ImageButton = CType(sender, ImageButton)
            Dim Container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            ' DataBinder.Eval walks "DataItem.PtNo" by reflection. For a row whose PtNo is 1042
            ' the argument becomes "1042", and a DBNull value becomes an empty string through
            ' Convert.ToString.
            target.CommandArgument = Convert.ToString(DataBinder.Eval(Container, "DataItem.PtNo"), CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Item template for the first grid column: whitespace, the select button, whitespace. It
        ''' is instantiated once per data row.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control17(ByVal __ctrl As Control)
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            __parser.AddParsedSubObject(Me.__BuildControl__control18())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control19(ByVal __ctrl As TableItemStyle)
            __ctrl.Width = New Unit(12.0R, UnitType.Pixel)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control20(ByVal __ctrl As TableItemStyle)
            __ctrl.HorizontalAlign = HorizontalAlign.Right
        End Sub

        ''' <summary>
        ''' First grid column. Passing Nothing as the extract method means the template supplies no
        ''' values for two-way binding, so editing through this column is not supported.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As TemplateField
            Dim __ctrl As New TemplateField()
            __ctrl.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control17), Nothing)
            ' The header cell of this column is fixed at 12 pixels, matching the 12-pixel icon,
            ' while its item cells are right-aligned.
            Me.__BuildControl__control19(__ctrl.HeaderStyle)
            Me.__BuildControl__control20(__ctrl.ItemStyle)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Patient number column. BoundField HTML-encodes values by default, so characters such as
        ''' &lt; in the data are shown as text rather than read as markup.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As BoundField
            Dim __ctrl As New BoundField()
            __ctrl.DataField = "PtNo"
            __ctrl.HeaderText = "Patient ID"
            __ctrl.ItemStyle.CssClass = "EnableSelection"
            __ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            __ctrl.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            Return __ctrl
        End Function

        ''' <summary>
        ''' Name column. Wrap is True so long names wrap within the cell instead of widening the
        ''' table.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As BoundField
            Dim __ctrl As New BoundField()
            __ctrl.DataField = "PtFullName"
            __ctrl.HeaderText = "Name"
            __ctrl.ItemStyle.Wrap = True
            __ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            __ctrl.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As BoundField
            Dim __ctrl As New BoundField()
            __ctrl.DataField = "PtGender"
            __ctrl.HeaderText = "Gender"
            __ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            __ctrl.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            Return __ctrl
        End Function

        ''' <summary>
        ''' Age column. Wrap is False so the value stays on one line even in a narrow table.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As BoundField
            Dim __ctrl As New BoundField()
            __ctrl.DataField = "PtAge"
            __ctrl.HeaderText = "Age"
            __ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            __ctrl.ItemStyle.Wrap = False
            __ctrl.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As BoundField
            Dim __ctrl As New BoundField()
            __ctrl.DataField = "PtMobile"
            __ctrl.HeaderText = "Mobile No"
            __ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            __ctrl.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As BoundField
            Dim __ctrl As New BoundField()
            __ctrl.DataField = "PtEmail"
            __ctrl.HeaderText = "Email"
            __ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            __ctrl.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As BoundField
            Dim __ctrl As New BoundField()
            __ctrl.DataField = "PtNationality"
            __ctrl.HeaderText = "Nationality"
            __ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            __ctrl.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            Return __ctrl
        End Function

        ''' <summary>
        ''' Columns in display order: select icon, patient number, name, gender, age, mobile, email,
        ''' nationality. Code that reads cells by index depends on this order, for example Cells(1)
        ''' being the patient number.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control15(ByVal __ctrl As DataControlFieldCollection)
            __ctrl.Add(Me.__BuildControl__control16())
            __ctrl.Add(Me.__BuildControl__control21())
            __ctrl.Add(Me.__BuildControl__control22())
            __ctrl.Add(Me.__BuildControl__control23())
            __ctrl.Add(Me.__BuildControl__control24())
            __ctrl.Add(Me.__BuildControl__control25())
            __ctrl.Add(Me.__BuildControl__control26())
            __ctrl.Add(Me.__BuildControl__control27())
        End Sub

        ''' <summary>
        ''' Patient result grid. Its columns are defined explicitly, and it draws no borders or grid
        ''' lines of its own, so the CSS classes set below style it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlgrdPatients() As GridView
            Dim __ctrl As New GridView()
            Me.grdPatients = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "grdPatients"
            __ctrl.CssClass = "CommonTable dataTable"
            __ctrl.CellPadding = 0
            ' With AutoGenerateColumns False, only the eight fields defined above appear, so a new
            ' data column shows only if a field is added to that list.
            __ctrl.AutoGenerateColumns = False
            __ctrl.BorderStyle = BorderStyle.None
            __ctrl.GridLines = GridLines.None
            __ctrl.CellSpacing = 0
            ' Paging at 20 rows means 45 matching patients give three pages of 20, 20 and 5.
            ' Changing pages raises a page-index event that the base class has to handle and
            ' rebind for.
            __ctrl.AllowPaging = True
            __ctrl.PageSize = 20
            Me.__BuildControl__control12(__ctrl.HeaderStyle)
            Me.__BuildControl__control13(__ctrl.PagerSettings)
            Me.__BuildControl__control14(__ctrl.PagerStyle)
            Me.__BuildControl__control15(__ctrl.Columns)
            Return __ctrl
        End Function

        ''' <summary>
        ''' Wrapper for the patient grid. It starts with display: none, so the results stay hidden
        ''' until something changes that style.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlSearchListDiv() As HtmlGenericControl
            Dim __ctrl As New HtmlGenericControl("div")
            Me.SearchListDiv = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ID = "SearchListDiv"
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "display: none")
            Dim __parser As IParserAccessor = __ctrl
            ' The inner divPatientGrid is a fixed 485-pixel-high scroll area, so a page of 20 rows
            ' taller than that scrolls inside the box rather than growing the page.
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <div id=""divPatientGrid"" style=""overflow: auto; width: 100%; height: 485px; padding: 0px"">" & vbCrLf & "                        <!--border:1px solid rgb(185, 181, 181)-->" & vbCrLf & "                        "))
            __parser.AddParsedSubObject(Me.__BuildControlgrdPatients())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </div>" & vbCrLf & "                "))
            Return __ctrl
        End Function

        ''' <summary>
        ''' Display area for the selected patient's number. A div's contents are not posted with the
        ''' form, so the paired hidpatientid field carries the value across postbacks.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlDiv_PatientId() As HtmlGenericControl
            Dim __ctrl As New HtmlGenericControl("div")
            Me.Div_PatientId = __ctrl
            __ctrl.ID = "Div_PatientId"
            CType(__ctrl, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            Return __ctrl
        End Function

        ''' <summary>
        ''' Holds the patient number shown in Div_PatientId. Its Value is posted with the form and
        ''' restored on the server after each postback.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhidpatientid() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            Me.hidpatientid = __ctrl
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidpatientid"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Gender display area, paired with hidGender for the same reason as the patient number
        ''' pair.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlDiv_Gender() As HtmlGenericControl
            Dim __ctrl As New HtmlGenericControl("div")
            Me.Div_Gender = __ctrl
            __ctrl.ID = "Div_Gender"
            CType(__ctrl, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidGender() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            Me.hidGender = __ctrl
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidGender"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Patient name display area, paired with hidPatientName.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlDiv_PatientName() As HtmlGenericControl
            Dim __ctrl As New HtmlGenericControl("div")
            Me.Div_PatientName = __ctrl
            __ctrl.ID = "Div_PatientName"
            CType(__ctrl, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidPatientName() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            Me.hidPatientName = __ctrl
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidPatientName"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Birth date display area, paired with hidDob.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlDiv_dob() As HtmlGenericControl
            Dim __ctrl As New HtmlGenericControl("div")
            Me.Div_dob = __ctrl
            __ctrl.ID = "Div_dob"
            CType(__ctrl, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidDob() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            Me.hidDob = __ctrl
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidDob"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Kit name entry box. The kit's code is kept separately in hidKitCode, so the visible name
        ''' and the code can differ in what gets posted.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtKitName() As HtmlInputText
            Dim __ctrl As New HtmlInputText()
            Me.txtKitName = __ctrl
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
            __ctrl.ID = "txtKitName"
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width: 90%; height: 23px;")
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidKitCode() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            Me.hidKitCode = __ctrl
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidKitCode"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Batch entry box, paired with the hidden hidbatchCode that carries the batch code.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlTxtBatch() As HtmlInputText
            Dim __ctrl As New HtmlInputText()
            Me.TxtBatch = __ctrl
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
            __ctrl.ID = "TxtBatch"
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width: 95%; height: 23px;")
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidbatchCode() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            Me.hidbatchCode = __ctrl
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidbatchCode"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Page-level hidden fields for document date, number and type, item serial number and one
        ''' more code. They sit beside the batch box and post with the form.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhiddocdt() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            Me.hiddocdt = __ctrl
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hiddocdt"
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhiddocno() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            Me.hiddocno = __ctrl
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hiddocno"
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhiddoctype() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            Me.hiddoctype = __ctrl
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hiddoctype"
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhiditcslno() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            Me.hiditcslno = __ctrl
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hiditcslno"
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidoucode() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            Me.hidoucode = __ctrl
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidoucode"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Quantity box. MaxLength 3 limits typed input to 999 at most, and NumbersOnly filters
        ''' keystrokes in the browser only.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtQty() As HtmlInputText
            Dim __ctrl As New HtmlInputText()
            Me.txtQty = __ctrl
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")
            __ctrl.ID = "txtQty"
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width: 95%; height: 23px;")
            __ctrl.MaxLength = 3
            CType(__ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return NumbersOnly(event);")
            Return __ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidQty() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            Me.hidQty = __ctrl
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidQty"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Server Button labelled Load. By default it renders as a submit input, so a click posts
        ''' back inside UpdatePanel1 and raises its Click event on the server.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnLoadIngredients() As Button
            Dim __ctrl As New Button()
            Me.btnLoadIngredients = __ctrl
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "btnLoadIngredients"
            CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "width: 85%; ")
            __ctrl.Text = "Load"
            __ctrl.CssClass = "NewButton"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Remarks box. The maxlength attribute of 200 is enforced by the browser only, so the
        ''' server can still receive a longer value.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtremarks() As HtmlTextArea
            Dim __ctrl As New HtmlTextArea()
            Me.txtremarks = __ctrl
            __ctrl.ID = "txtremarks"
            CType(__ctrl, IAttributeAccessor).SetAttribute("maxlength", "200")
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width: 95%;resize:none;")
            Return __ctrl
        End Function

        ''' <summary>
        ''' Repeater header content, taken whole from the shared resource at offset 5658 with length
        ''' 1654. That slice ends at 7312, where AppContentDiv's first slice begins.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control28(ByVal __ctrl As Control)
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5658, 1654, True))
        End Sub

        ''' <summary>
        ''' The two static strings and one bound slot render as static 0, bound 0, static 1. The
        ''' bound slot here holds the row's serial number inside the first cell.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As DataBoundLiteralControl
            Dim __ctrl As New DataBoundLiteralControl(2, 1)
            __ctrl.TemplateControl = Me
            __ctrl.SetStaticString(0, vbCrLf & "                            <tr>" & vbCrLf & "                                <td style=""width: 1%;text-align:left;"">" & vbCrLf & "                                    ")
            __ctrl.SetStaticString(1, vbCrLf & "                                    ")
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBind__control30
            Return __ctrl
        End Function

        ''' <summary>
        ''' ItemIndex is zero-based, so adding 1 gives a one-based serial: the first row shows "1"
        ''' and the tenth shows "10". Header and footer are not data items, so they are not counted.
        ''' </summary>
        Public Sub __DataBind__control30(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.SetDataBoundString(0, Convert.ToString(Container.ItemIndex + 1, CultureInfo.CurrentCulture))
        End Sub

        ''' <summary>
        ''' Hidden copy of the same one-based serial, so the row number posts with the form. Every
        ''' row uses the ID hidSlno, but each RepeaterItem is a naming container, so the rendered
        ''' names stay distinct per row.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            __ctrl.ID = "hidSlno"
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control31
            Return __ctrl
        End Function

        Public Sub __DataBinding__control31(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(Container.ItemIndex + 1, CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Opens the second cell and writes the MEDICINE value as display text. That value is not
        ''' HTML-encoded, so any markup characters in it reach the browser as markup.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As DataBoundLiteralControl
            Dim __ctrl As New DataBoundLiteralControl(2, 1)
            __ctrl.TemplateControl = Me
            __ctrl.SetStaticString(0, vbCrLf & "                                </td>" & vbCrLf & "                                <td style=""width: 25%;text-align:left;padding-left:10px;"">" & vbCrLf & "                                    ")
            __ctrl.SetStaticString(1, vbCrLf & "                                    ")
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBind__control32
            Return __ctrl
        End Function

        Public Sub __DataBind__control32(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.SetDataBoundString(0, Convert.ToString(Container.DataItem("MEDICINE"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            __ctrl.ID = "hidItemCode"
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control33
            Return __ctrl
        End Function

        ''' <summary>
        ''' Carries the row's MEDICINECODE so the item code posts back with the form; the visible
        ''' text alone would not be posted.
        ''' </summary>
        Public Sub __DataBinding__control33(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(Container.DataItem("MEDICINECODE"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control34() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            __ctrl.ID = "hidItemName"
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control34
            Return __ctrl
        End Function

        ''' <summary>
        ''' Posted copy of the MEDICINE name shown in the same cell.
        ''' </summary>
        Public Sub __DataBinding__control34(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(Container.DataItem("MEDICINE"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As DataBoundLiteralControl
            Dim __ctrl As New DataBoundLiteralControl(2, 1)
            __ctrl.TemplateControl = Me
            __ctrl.SetStaticString(0, vbCrLf & "                                </td>" & vbCrLf & "                                <td style=""width: 32%; text-align: right;"">" & vbCrLf & "                                    ")
            __ctrl.SetStaticString(1, vbCrLf & "                                    ")
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBind__control35
            Return __ctrl
        End Function

        ''' <summary>
        ''' Writes the QTY value as the visible quantity in the right-aligned third cell.
        ''' </summary>
        Public Sub __DataBind__control35(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.SetDataBoundString(0, Convert.ToString(Container.DataItem("QTY"), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control36() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            ' This ID matches the page-level hidQty, but it lives inside each RepeaterItem's
            ' naming container. FindControl on a row and FindControl on the page therefore return
            ' different controls.
            __ctrl.ID = "hidQty"
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control36
            Return __ctrl
        End Function

        Public Sub __DataBinding__control36(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(Container.DataItem("QTY"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control37() As DataBoundLiteralControl
            Dim __ctrl As New DataBoundLiteralControl(2, 1)
            __ctrl.TemplateControl = Me
            ' The src attribute opens with a quote and a space, so the bound value follows that
            ' space. With an empty value the tag renders as src=' ' with no image path.
            __ctrl.SetStaticString(0, vbCrLf & "                                </td>" & vbCrLf & "                                <td style=""width: 11%;text-align: right;"">" & vbCrLf & "                                <img src=' ")
            __ctrl.SetStaticString(1, "' height=""20px"" />" & vbCrLf & "                              " & vbCrLf & "                                    ")
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBind__control37
            Return __ctrl
        End Function

        Public Sub __DataBind__control37(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Chooses the icon from ItemType. DBNull gives "", "Y" gives ../img/Recycle.jpg, and
            ' any other value, such as "N", gives "". Checking IsDBNull first keeps the late-bound
            ' = "Y" comparison from running on a DBNull value.
            target.SetDataBoundString(0, Convert.ToString(If(IsDBNull(Container.DataItem("ItemType")), "", If(Container.DataItem("ItemType") = "Y", "../img/Recycle.jpg", "")), CultureInfo.CurrentCulture))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control38() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            ' Per-row batch code taken from BATCH. It lives in each row's naming container, apart
            ' from the page-level hidbatchCode field.
            __ctrl.ID = "hidBatchCode"
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control38
            Return __ctrl
        End Function

        Public Sub __DataBinding__control38(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(Container.DataItem("BATCH"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control39() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidExpDate"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control39
            Return __ctrl
        End Function

        Public Sub __DataBinding__control39(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' A GenFunction instance is created for every row bound, only to format the date.
            Dim gen As New GenFunction()
            ' CDate needs a value convertible to a date. A DBNull ExpiryDate throws
            ' InvalidCastException here, which stops binding of the whole repeater. A valid date
            ' is passed to GetDateString with the pattern dd/MM/yyyy.
            target.Value = Convert.ToString(gen.GetDateString(CDate(Container.DataItem("ExpiryDate")), "dd/MM/yyyy"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control40() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidBQty"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control40
            Return __ctrl
        End Function

        Public Sub __DataBinding__control40(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Carries ITN_QTY, a separate field from the QTY value shown in the row, so both
            ' quantities post back.
            target.Value = Convert.ToString(Container.DataItem("ITN_QTY"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control41() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidDocDt"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control41
            Return __ctrl
        End Function

        Public Sub __DataBinding__control41(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            Dim gen As New GenFunction()
            ' Same conversion as the expiry date, applied to DOCDT: a DBNull here also throws
            ' during binding, and valid dates are formatted with dd/MM/yyyy.
            target.Value = Convert.ToString(gen.GetDateString(CDate(Container.DataItem("DOCDT")), "dd/MM/yyyy"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control42() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidDocType"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control42
            Return __ctrl
        End Function

        ''' <summary>
        ''' The next several handlers each copy one column of the row into a hidden field.
        ''' Convert.ToString turns DBNull into an empty string, so a missing value posts as "".
        ''' </summary>
        Public Sub __DataBinding__control42(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(Container.DataItem("DOCTYPE"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control43() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidDocNo"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control43
            Return __ctrl
        End Function

        Public Sub __DataBinding__control43(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(Container.DataItem("DOCNO"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control44() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidItcSlno"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control44
            Return __ctrl
        End Function

        Public Sub __DataBinding__control44(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(Container.DataItem("ITC_SLNO"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control45() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidprate"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control45
            Return __ctrl
        End Function

        Public Sub __DataBinding__control45(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Copies Rate through the current culture. Under a culture that uses a comma decimal
            ' separator, 12.5 is posted as "12,5", so code that parses it back must use the same
            ' culture.
            target.Value = Convert.ToString(Container.DataItem("Rate"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control46() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidpurtype"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control46
            Return __ctrl
        End Function

        Public Sub __DataBinding__control46(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(Container.DataItem("PurchaseType"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control47() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidsupcode"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control47
            Return __ctrl
        End Function

        Public Sub __DataBinding__control47(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(Container.DataItem("SupplierCode"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control48() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidorgmrp"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control48
            Return __ctrl
        End Function

        Public Sub __DataBinding__control48(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(Container.DataItem("ITN_ORIGINALMRP"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control49() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidmrptype"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control49
            Return __ctrl
        End Function

        Public Sub __DataBinding__control49(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(Container.DataItem("MRPTYPE"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control50() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidmrp"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control50
            Return __ctrl
        End Function

        Public Sub __DataBinding__control50(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' MRP is copied through the current culture as well, so its decimal separator follows
            ' the thread culture at binding time.
            target.Value = Convert.ToString(Container.DataItem("MRP"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control51() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidtxnsalper"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control51
            Return __ctrl
        End Function

        Public Sub __DataBinding__control51(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(Container.DataItem("TXN_SALPER"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control52() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidstockable"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control52
            Return __ctrl
        End Function

        Public Sub __DataBinding__control52(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(Container.DataItem("stockable"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control53() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidbatchreq"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control53
            Return __ctrl
        End Function

        Public Sub __DataBinding__control53(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(Container.DataItem("BatchRqd"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control54() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidstrip"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control54
            Return __ctrl
        End Function

        Public Sub __DataBinding__control54(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(Container.DataItem("Strip"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control55() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidpack"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control55
            Return __ctrl
        End Function

        Public Sub __DataBinding__control55(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(Container.DataItem("PACK"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control56() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hidtaxcode"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control56
            Return __ctrl
        End Function

        Public Sub __DataBinding__control56(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(Container.DataItem("TAXCODE"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control57() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            __ctrl.TemplateControl = Me
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hiditemtype"
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control57
            Return __ctrl
        End Function

        Public Sub __DataBinding__control57(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Raw ItemType is also kept in a hidden field, separate from the two icon cells that
            ' are derived from it.
            target.Value = Convert.ToString(Container.DataItem("ItemType"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control58() As DataBoundLiteralControl
            Dim __ctrl As New DataBoundLiteralControl(2, 1)
            __ctrl.TemplateControl = Me
            ' Fixed markup closes the previous cell, adds a cell that always shows the checkmark
            ' image whatever the row's data, then opens the last cell's image tag.
            __ctrl.SetStaticString(0, vbCrLf & "                                </td>" & vbCrLf & "                                <td style=""width: 11%;text-align: right;"">" & vbCrLf & "                                     <img src=""../img/checkmark.png"" height=""20px"" />" & vbCrLf & "                                </td>" & vbCrLf & "                                <td style=""width: 11%;text-align: right;"">" & vbCrLf & "                                <img src=' ")
            __ctrl.SetStaticString(1, "' height=""20px"" />" & vbCrLf & "                                    " & vbCrLf & "                                </td>" & vbCrLf & "                              " & vbCrLf & "                            </tr>" & vbCrLf & "                        ")
            AddHandler __ctrl.DataBinding, AddressOf Me.__DataBind__control58
            Return __ctrl
        End Function

        Public Sub __DataBind__control58(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' The counterpart of the Recycle icon: DBNull gives "", "N" gives ../img/info.png, and
            ' any other value gives "". A row with "Y" shows the recycle icon and an empty info
            ' image, while "N" shows the reverse.
            target.SetDataBoundString(0, Convert.ToString(If(IsDBNull(Container.DataItem("ItemType")), "", If(Container.DataItem("ItemType") = "N", "../img/info.png", "")), CultureInfo.CurrentCulture))
        End Sub

        ''' <summary>
        ''' Item template, built once per data row. The order of adds fixes the cell layout: serial,
        ''' medicine, quantity with most hidden fields, checkmark, then info icon. Each
        ''' DataBoundLiteralControl closes one cell and opens the next, so reordering these adds
        ''' breaks the table structure.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control29(ByVal __ctrl As Control)
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(Me.__BuildControl__control30())
            __parser.AddParsedSubObject(Me.__BuildControl__control31())
            __parser.AddParsedSubObject(Me.__BuildControl__control32())
            __parser.AddParsedSubObject(Me.__BuildControl__control33())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            __parser.AddParsedSubObject(Me.__BuildControl__control34())
            __parser.AddParsedSubObject(Me.__BuildControl__control35())
            __parser.AddParsedSubObject(Me.__BuildControl__control36())
            __parser.AddParsedSubObject(Me.__BuildControl__control37())
            __parser.AddParsedSubObject(Me.__BuildControl__control38())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            __parser.AddParsedSubObject(Me.__BuildControl__control39())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            __parser.AddParsedSubObject(Me.__BuildControl__control40())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            __parser.AddParsedSubObject(Me.__BuildControl__control41())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            __parser.AddParsedSubObject(Me.__BuildControl__control42())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            __parser.AddParsedSubObject(Me.__BuildControl__control43())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            __parser.AddParsedSubObject(Me.__BuildControl__control44())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            __parser.AddParsedSubObject(Me.__BuildControl__control45())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            __parser.AddParsedSubObject(Me.__BuildControl__control46())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            __parser.AddParsedSubObject(Me.__BuildControl__control47())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            __parser.AddParsedSubObject(Me.__BuildControl__control48())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            __parser.AddParsedSubObject(Me.__BuildControl__control49())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            __parser.AddParsedSubObject(Me.__BuildControl__control50())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            __parser.AddParsedSubObject(Me.__BuildControl__control51())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            __parser.AddParsedSubObject(Me.__BuildControl__control52())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            __parser.AddParsedSubObject(Me.__BuildControl__control53())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            __parser.AddParsedSubObject(Me.__BuildControl__control54())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            __parser.AddParsedSubObject(Me.__BuildControl__control55())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            __parser.AddParsedSubObject(Me.__BuildControl__control56())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            __parser.AddParsedSubObject(Me.__BuildControl__control57())
            __parser.AddParsedSubObject(Me.__BuildControl__control58())
        End Sub

        ''' <summary>
        ''' Footer that emits the closing table tag. Item rows are tr elements, so the header and
        ''' item content must form the table this tag closes.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control59(ByVal __ctrl As Control)
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </table>" & vbCrLf & "                        "))
        End Sub

        ''' <summary>
        ''' Kit detail repeater. It has no paging, so every bound row renders, and each row builds
        ''' its full set of hidden fields.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlRptKitDetails() As Repeater
            Dim __ctrl As New Repeater()
            Me.RptKitDetails = __ctrl
            __ctrl.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control28))
            __ctrl.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control29))
            __ctrl.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control59))
            __ctrl.ID = "RptKitDetails"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Entry panel: patient details, the kit, batch, quantity, load and remarks row, then the
        ''' kit detail repeater. Long runs of static markup come from three resource slices laid end
        ''' to end: 7312 + 391 = 7703, and 7703 + 370 = 8073.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlAppContentDiv() As HtmlGenericControl
            Dim __ctrl As New HtmlGenericControl("div")
            Me.AppContentDiv = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ID = "AppContentDiv"
            CType(__ctrl, IAttributeAccessor).SetAttribute("style", "box-sizing:border-box;")
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7312, 391, True))
            __parser.AddParsedSubObject(Me.__BuildControlDiv_PatientId())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            __parser.AddParsedSubObject(Me.__BuildControlhidpatientid())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <div class=""Clear"">" & vbCrLf & "                            </div>" & vbCrLf & "                            <div class=""bedshift_popup_txt1"">" & vbCrLf & "                                Gender" & vbCrLf & "                            </div>" & vbCrLf & "                            "))
            __parser.AddParsedSubObject(Me.__BuildControlDiv_Gender())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            __parser.AddParsedSubObject(Me.__BuildControlhidGender())
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7703, 370, True))
            __parser.AddParsedSubObject(Me.__BuildControlDiv_PatientName())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            __parser.AddParsedSubObject(Me.__BuildControlhidPatientName())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <div class=""Clear"">" & vbCrLf & "                            </div>" & vbCrLf & "                            <div class=""bedshift_popup_txt1"">" & vbCrLf & "                                DOB" & vbCrLf & "                            </div>" & vbCrLf & "                            "))
            __parser.AddParsedSubObject(Me.__BuildControlDiv_dob())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            __parser.AddParsedSubObject(Me.__BuildControlhidDob())
            ' Slice from 8073 with length 518, ending at 8591, where the UpdatePanel content slice
            ' begins. Changing any slice length without adjusting the next offset would misalign
            ' all later markup.
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(8073, 518, True))
            __parser.AddParsedSubObject(Me.__BuildControltxtKitName())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                 "))
            __parser.AddParsedSubObject(Me.__BuildControlhidKitCode())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                           </td>" & vbCrLf & "                           <td style=""width:5%;text-align:right;""> " & vbCrLf & "  Batch" & vbCrLf & "                           </td>" & vbCrLf & "                            <td style=""width:10%;"">" & vbCrLf & "                                 "))
            __parser.AddParsedSubObject(Me.__BuildControlTxtBatch())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                 "))
            __parser.AddParsedSubObject(Me.__BuildControlhidbatchCode())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            __parser.AddParsedSubObject(Me.__BuildControlhiddocdt())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            __parser.AddParsedSubObject(Me.__BuildControlhiddocno())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            __parser.AddParsedSubObject(Me.__BuildControlhiddoctype())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            __parser.AddParsedSubObject(Me.__BuildControlhiditcslno())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            __parser.AddParsedSubObject(Me.__BuildControlhidoucode())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                           </td>" & vbCrLf & "                           <td style=""width:5%;text-align:right;""> " & vbCrLf & " Qty" & vbCrLf & "                           </td>" & vbCrLf & "                            <td style=""width:5%;"">" & vbCrLf & "                                  "))
            __parser.AddParsedSubObject(Me.__BuildControltxtQty())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            __parser.AddParsedSubObject(Me.__BuildControlhidQty())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                           </td>" & vbCrLf & "                              <td style=""width:10%;text-align:right;"">" & vbCrLf & "                            "))
            __parser.AddParsedSubObject(Me.__BuildControlbtnLoadIngredients())
            __parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                            <td style=""width:10%;text-align:right;""> " & vbCrLf & "  Remarks" & vbCrLf & "                           </td>" & vbCrLf & "                          <td style=""width:20%;"">" & vbCrLf & "                                 "))
            __parser.AddParsedSubObject(Me.__BuildControltxtremarks())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                           </td>" & vbCrLf & "                        " & vbCrLf & "                       </tr>" & vbCrLf & vbCrLf & "                   </table>" & vbCrLf & vbCrLf & vbCrLf & "                   </div>" & vbCrLf & "                 " & vbCrLf & "             " & vbCrLf & "                    "))
            __parser.AddParsedSubObject(Me.__BuildControlRptKitDetails())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Return __ctrl
        End Function

        ''' <summary>
        ''' Mode flag posted with the form. It is a server control, so the base class can read and
        ''' set its Value across partial postbacks.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnMode() As HtmlInputHidden
            Dim __ctrl As New HtmlInputHidden()
            Me.hdnMode = __ctrl
            __ctrl.TemplateControl = Me
            CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            __ctrl.ID = "hdnMode"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Save button in the fixed footer. Because it is inside UpdatePanel1, a click causes a
        ''' partial postback and shows divLoadMessage while the request runs.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtSave() As Button
            Dim __ctrl As New Button()
            Me.btSave = __ctrl
            __ctrl.TemplateControl = Me
            __ctrl.ApplyStyleSheetSkin(Me)
            __ctrl.ID = "btSave"
            __ctrl.CssClass = "NewButton"
            ' AccessKey S is rendered as an accesskey attribute; the label names Alt+S.
            __ctrl.AccessKey = "S"
            __ctrl.Text = "Save[Alt+S]"
            CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 5px;" & vbCrLf & "                        height: 30px; width: 100px;")
            Return __ctrl
        End Function

        ''' <summary>
        ''' Content of UpdatePanel1, in order: a resource slice, the search bar, the result grid,
        ''' the entry panel, the mode field and the footer with the save button. A closing resource
        ''' slice follows, running from 9154 (8591 + 563) for 304 characters.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control11(ByVal __ctrl As Control)
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(8591, 563, True))
            __parser.AddParsedSubObject(Me.__BuildControlAppSearch())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            __parser.AddParsedSubObject(Me.__BuildControlSearchListDiv())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            __parser.AddParsedSubObject(Me.__BuildControlAppContentDiv())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            __parser.AddParsedSubObject(Me.__BuildControlhdnMode())
            ' The footer toolbar is fixed to the bottom of the window, so it stays visible while
            ' the panel above it scrolls.
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <div id=""divFooterTools"" class=""LGBorder LGShadow"" style=""position: fixed; bottom: -4px;" & vbCrLf & "                    left: 0px; background-color: #f1f1f1; width: 98.3%; padding: 10px; text-align: right;"">" & vbCrLf & "                    "))
            __parser.AddParsedSubObject(Me.__BuildControlbtSave())
            __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(9154, 304, True))
        End Sub

        ''' <summary>
        ''' Every interactive control on the page is inside this panel's template. By default,
        ''' postbacks from its children refresh only the panel, while the head and the form wrapper
        ''' stay as first rendered.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlUpdatePanel1() As UpdatePanel
            Dim __ctrl As New UpdatePanel()
            Me.UpdatePanel1 = __ctrl
            ' The template is instantiated into the panel when it builds its child controls, so
            ' the controls inside are created then rather than when this method runs.
            __ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control11))
            __ctrl.ID = "UpdatePanel1"
            Return __ctrl
        End Function

        ''' <summary>
        ''' Form holding the script manager, the progress indicator and the SummaryDiv wrapper
        ''' around UpdatePanel1. The ScriptManager is added first so it exists before the controls
        ''' that need it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            Dim __ctrl As New HtmlForm()
            Me.form1 = __ctrl
            __ctrl.ID = "form1"
            Dim __parser As IParserAccessor = __ctrl
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            __parser.AddParsedSubObject(Me.__BuildControlScriptManager1())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "   " & vbCrLf & "         "))
            __parser.AddParsedSubObject(Me.__BuildControldivLoadMessage())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <div id=""SummaryDiv"" style=""height: auto;width:auto; padding:3px;margin-top: 37px;box-sizing:border-box;"" >" & vbCrLf & "        "))
            __parser.AddParsedSubObject(Me.__BuildControlUpdatePanel1())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "    "))
            Return __ctrl
        End Function

        ''' <summary>
        ''' Builds the page from top to bottom: doctype and html opening, head, body with the form,
        ''' and the closing tags. InitializeCulture runs first so culture settings apply before any
        ''' child control is created.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As cssd_consumptionandreturnentry_aspx)
            Me.InitializeCulture()
            Dim __parser As IParserAccessor = __ctrl
            ' Declares XHTML 1.0 Transitional, which puts browsers in standards mode for the CSS
            ' rules loaded in the head.
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            __parser.AddParsedSubObject(Me.__BuildControl__control2())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            __parser.AddParsedSubObject(Me.__BuildControlform1())
            __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        ''' <summary>
        ''' Order matters. The resource pointer must be registered before the tree is built, because
        ''' CreateResourceBasedLiteralControl and the head renderer read from it by offset. File
        ''' dependencies are then attached to this request.
        ''' </summary>
        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' ValidateInput turns on request validation, so potentially dangerous values in posted
            ' form fields, the query string or cookies raise an exception when they are first
            ' read.
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed integer, so every instance of this page type reports the same value.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 1221429208
        End Function

        ''' <summary>
        ''' Passes the request straight to the base page pipeline, which runs initialisation,
        ''' postback handling and rendering.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As Global.System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
