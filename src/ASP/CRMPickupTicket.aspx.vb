Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
''' <summary>
''' Page class for the CRM pickup-ticket screen. It derives from CRMPickupTicket and implements
''' IRequiresSessionState, so each request gets read-write session state. FrameworkInitialize builds
''' the whole control tree on every request. The tree has a head whose custom renderer mixes child
''' tags with slices of one shared string resource and the tktType value. It also has a form holding
''' a ScriptManager and UpdatePanle1, whose template holds the ticket view, notes editor, edit
''' drop-downs and a nested UpdatePanel2 for uploads. Each builder stores its named control in a
''' base-class field, so server code can reach it.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class crm_crmpickupticket_aspx
    Inherits Global.CRMPickupTicket
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' These shared fields are filled by the first instance constructed in the application domain.
    ''' Every later instance reuses the same resource pointer and dependency list.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Holds what ReadStringResource returns. The head renderer and every resource literal read
    ''' this block of static markup by character offset and length. Because the field is shared, the
    ''' block is read once per application domain rather than once per request.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Wrapped form of the two dependency paths. It is built once and passed to
    ''' AddWrappedFileDependencies for each page instance in FrameworkInitialize.
    ''' </summary>
    Private Shared __fileDependencies As Object

    ''' <summary>
    ''' Runs for every request, because each request gets a new page instance. Only the first
    ''' construction fills the shared fields; the virtual path and the script timeout are set on
    ''' every instance.
    ''' </summary>
    <DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        ' Set on every instance, before the shared block. App-relative URLs such as
        ' ~/CRM/img/MoveBack.png on the image buttons are resolved relative to this page when they
        ' render.
        Me.AppRelativeVirtualPath = "~/CRM/CRMPickupTicket.aspx"
        If Not __initialized Then
            ' Only runs inside the first-construction branch. Later instances use the cached value
            ' through __stringResource and never read the resource again.
            __stringResource = Me.ReadStringResource()
            ' An upper bound of 1 gives two slots, one for the markup file and one for the code
            ' file. Adding a dependency means raising the bound.
            Dim dependencies(1) As String
            ' Both paths are app-relative like AppRelativeVirtualPath, so the same entries work
            ' wherever the application is mounted.
            dependencies(0) = "~/CRM/CRMPickupTicket.aspx"
            dependencies(1) = "~/CRM/CRMPickupTicket.aspx.vb"
            ' The page depends on both listed files, so a change to either one invalidates it and
            ' it is rebuilt.
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            ' Set last, after both shared fields hold values. A later instance that sees True goes
            ' straight on to the timeout line.
            __initialized = True
        End If
        ' ScriptTimeout is in seconds and is only enforced when debug compilation is off. It is
        ' assigned in every constructor, so it applies to every request, not just the first.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    ''' <summary>
    ''' Returning False turns off wiring of Page_Load and similar handlers by name. Page events in
    ''' the base class only run if they are attached explicitly, for example with Handles.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Each small builder below creates one head tag, sets its attributes and returns it without
    ''' adding it anywhere; __BuildControl__control2 decides its position. Attributes set through
    ''' IAttributeAccessor are written into the tag exactly as given.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control3() As HtmlMeta
        Dim __ctrl As HtmlMeta = New HtmlMeta()
        ' http-equiv is set through the attribute bag rather than a typed property, so it appears
        ' under exactly this name in the output.
        CType(__ctrl, IAttributeAccessor).SetAttribute("http-equiv", "Content-Type")
        ' Declares the document to the browser as UTF-8 HTML. The tag at index 2 repeats the
        ' encoding as a short charset attribute.
        __ctrl.Content = "text/html; charset=utf-8"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltitName() As HtmlTitle
        Dim __ctrl As HtmlTitle = New HtmlTitle()
        ' The title control is stored in titName before its text is added. Code in the base class
        ' can then replace or extend the "CRM :: Pickup Ticket" text.
        Me.titName = __ctrl
        __ctrl.ID = "titName"
        Dim __parser As IParserAccessor = __ctrl
        ' This literal is the default title text whenever the base class does not overwrite it.
        __parser.AddParsedSubObject(New LiteralControl("CRM :: Pickup Ticket "))
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control4() As HtmlMeta
        Dim __ctrl As HtmlMeta = New HtmlMeta()
        ' Short form of the encoding declaration. It renders at index 2, right after the title.
        CType(__ctrl, IAttributeAccessor).SetAttribute("charset", "utf-8")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control5() As HtmlMeta
        Dim __ctrl As HtmlMeta = New HtmlMeta()
        CType(__ctrl, IAttributeAccessor).SetAttribute("http-equiv", "X-UA-Compatible")
        ' IE=Edge asks Internet Explorer to use its newest document mode rather than a
        ' compatibility mode.
        __ctrl.Content = "IE=Edge;chrome=1"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control6() As HtmlMeta
        Dim __ctrl As HtmlMeta = New HtmlMeta()
        ' Uses the name attribute rather than http-equiv, so the browser reads it as document
        ' metadata.
        __ctrl.Name = "viewport"
        ' Sets the layout width to the device width at scale 1, which the responsive stylesheet
        ' relies on.
        __ctrl.Content = "width=device-width, initial-scale=1"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control7() As HtmlMeta
        Dim __ctrl As HtmlMeta = New HtmlMeta()
        __ctrl.Name = "description"
        ' The description is fixed here and does not change with the ticket being shown.
        __ctrl.Content = "Jalvoria Patient Portal- Login Screen"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control8() As HtmlLink
        Dim __ctrl As HtmlLink = New HtmlLink()
        ' An href without ~ is written as given and resolved by the browser against the page URL.
        ' From CRM/CRMPickupTicket.aspx, ../CRM/css/style.css comes back to CRM/css/style.css,
        ' while the CSS/ links below resolve to CRM/CSS/.
        __ctrl.Href = "../CRM/css/style.css"
        CType(__ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control9() As HtmlLink
        Dim __ctrl As HtmlLink = New HtmlLink()
        ' Resolves to CRM/CSS/inner_css.css beside the page. Stylesheets apply in the order their
        ' links render, so when two rules have equal specificity, the file at the higher head
        ' index wins.
        __ctrl.Href = "CSS/inner_css.css"
        CType(__ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control10() As HtmlLink
        Dim __ctrl As HtmlLink = New HtmlLink()
        __ctrl.Href = "CSS/buttons.css"
        CType(__ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control11() As HtmlLink
        Dim __ctrl As HtmlLink = New HtmlLink()
        __ctrl.Href = "CSS/responsive.css"
        CType(__ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control12() As HtmlLink
        Dim __ctrl As HtmlLink = New HtmlLink()
        __ctrl.Href = "CSS/liquid-slider.css"
        CType(__ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control13() As HtmlLink
        Dim __ctrl As HtmlLink = New HtmlLink()
        __ctrl.Href = "CSS/animate.css"
        CType(__ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control14() As HtmlLink
        Dim __ctrl As HtmlLink = New HtmlLink()
        ' Child 12 of the head and the only icon link. Unlike the stylesheet links, it has no type
        ' attribute.
        CType(__ctrl, IAttributeAccessor).SetAttribute("rel", "shortcut icon")
        __ctrl.Href = "Img/favicon.ico"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control15() As HtmlLink
        Dim __ctrl As HtmlLink = New HtmlLink()
        ' Goes one level up from the CRM folder, so it resolves to css/EMRStyle.css next to the
        ' CRM folder rather than inside it.
        __ctrl.Href = "../css/EMRStyle.css"
        CType(__ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control16() As HtmlLink
        Dim __ctrl As HtmlLink = New HtmlLink()
        __ctrl.Href = "../css/EMRPatientRecord.css"
        CType(__ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control17() As HtmlLink
        Dim __ctrl As HtmlLink = New HtmlLink()
        ' Child 15 of the head, rendered before the jQuery script tag. It has a rel attribute but
        ' no type attribute.
        __ctrl.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
        CType(__ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control18() As HtmlLink
        Dim __ctrl As HtmlLink = New HtmlLink()
        ' Child 16. It is the only head child written after the jQuery script tag, and its href
        ' matches child 15.
        __ctrl.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
        CType(__ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the head element and hands its output to a custom renderer. The children still sit in
    ''' the head's Controls collection, so titName stays reachable, but the markup comes only from
    ''' __Render__control2.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control2() As HtmlHead
        ' The head is built with its 17 children in a fixed order: five meta/title entries, then
        ' eleven links, then the final link at index 16. __Render__control2 addresses them by
        ' these positions.
        Dim __ctrl As HtmlHead = New HtmlHead("head")
        ' Each builder returns a detached control, and AddParsedSubObject appends it to the head.
        ' The call order therefore fixes the index __Render__control2 reads: control3 lands at 0
        ' and the title at 1.
        Dim __ctrl1 As HtmlMeta = Me.__BuildControl__control3()
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(__ctrl1)
        ' Building the title also fills titName, so any base-class code that touches titName
        ' depends on this call having run.
        Dim __ctrl2 As HtmlTitle = Me.__BuildControltitName()
        __parser.AddParsedSubObject(__ctrl2)
        Dim __ctrl3 As HtmlMeta = Me.__BuildControl__control4()
        __parser.AddParsedSubObject(__ctrl3)
        Dim __ctrl4 As HtmlMeta = Me.__BuildControl__control5()
        __parser.AddParsedSubObject(__ctrl4)
        Dim __ctrl5 As HtmlMeta = Me.__BuildControl__control6()
        __parser.AddParsedSubObject(__ctrl5)
        Dim __ctrl6 As HtmlMeta = Me.__BuildControl__control7()
        __parser.AddParsedSubObject(__ctrl6)
        Dim __ctrl7 As HtmlLink = Me.__BuildControl__control8()
        __parser.AddParsedSubObject(__ctrl7)
        Dim __ctrl8 As HtmlLink = Me.__BuildControl__control9()
        __parser.AddParsedSubObject(__ctrl8)
        Dim __ctrl9 As HtmlLink = Me.__BuildControl__control10()
        __parser.AddParsedSubObject(__ctrl9)
        Dim __ctrl10 As HtmlLink = Me.__BuildControl__control11()
        __parser.AddParsedSubObject(__ctrl10)
        Dim __ctrl11 As HtmlLink = Me.__BuildControl__control12()
        __parser.AddParsedSubObject(__ctrl11)
        Dim __ctrl12 As HtmlLink = Me.__BuildControl__control13()
        __parser.AddParsedSubObject(__ctrl12)
        Dim __ctrl13 As HtmlLink = Me.__BuildControl__control14()
        __parser.AddParsedSubObject(__ctrl13)
        Dim __ctrl14 As HtmlLink = Me.__BuildControl__control15()
        __parser.AddParsedSubObject(__ctrl14)
        Dim __ctrl15 As HtmlLink = Me.__BuildControl__control16()
        __parser.AddParsedSubObject(__ctrl15)
        Dim __ctrl16 As HtmlLink = Me.__BuildControl__control17()
        __parser.AddParsedSubObject(__ctrl16)
        Dim __ctrl17 As HtmlLink = Me.__BuildControl__control18()
        __parser.AddParsedSubObject(__ctrl17)
        ' The custom render method replaces default child rendering for the head, so it must emit
        ' every child itself.
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control2))
        ' Returned to __BuildControlTree, which adds the head right after the doctype literal.
        Return __ctrl
    End Function

    ''' <summary>
    ''' Renders the head's children by index instead of by the normal child loop, so the indices
    ''' must match the order in which __BuildControl__control2 adds them. There are 17 children,
    ''' indices 0 to 16. Adding, removing or reordering a child there without updating this method
    ''' drops or repeats a tag.
    ''' </summary>
    Private Sub __Render__control2(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
        ' Index map: 0 Content-Type meta, 1 title, 2 charset meta, 3 X-UA-Compatible, 4 viewport,
        ' 5 description, 6 to 11 stylesheets, 12 icon, 13 to 16 stylesheets. The calls run
        ' straight through, so no whitespace is written between these tags.
        parameterContainer.Controls(0).RenderControl(__w)
        parameterContainer.Controls(1).RenderControl(__w)
        parameterContainer.Controls(2).RenderControl(__w)
        parameterContainer.Controls(3).RenderControl(__w)
        parameterContainer.Controls(4).RenderControl(__w)
        parameterContainer.Controls(5).RenderControl(__w)
        parameterContainer.Controls(6).RenderControl(__w)
        parameterContainer.Controls(7).RenderControl(__w)
        parameterContainer.Controls(8).RenderControl(__w)
        parameterContainer.Controls(9).RenderControl(__w)
        parameterContainer.Controls(10).RenderControl(__w)
        parameterContainer.Controls(11).RenderControl(__w)
        parameterContainer.Controls(12).RenderControl(__w)
        parameterContainer.Controls(13).RenderControl(__w)
        parameterContainer.Controls(14).RenderControl(__w)
        parameterContainer.Controls(15).RenderControl(__w)
        ' The jQuery 1.9.0 script tag is written after children 0 to 15 and before child 16. The
        ' last stylesheet link (control18) therefore follows the script, and the script precedes
        ' the inline script slices that come after it.
        __w.Write(vbCrLf & "    <script type=""text/javascript"" src=""../jqueryui/js/jquery-1.9.0.js""></script>" & vbCrLf & "    ")
        ' Index 16 exists only because __BuildControl__control2 adds 17 children. With fewer
        ' children, this line throws an out-of-range error when the head renders.
        parameterContainer.Controls(16).RenderControl(__w)
        ' The string resource is read as contiguous slices, each starting where the previous one
        ' ends: 0+984=984, 984+3239=4223, 4223+4048=8271, 8271+7566=15837. The body literals
        ' continue the chain from 15837 up to 28273+1291=29564, so changing one slice's length
        ' means shifting every later offset.
        Me.WriteUTF8ResourceString(__w, 0, 984, True)
        ' JavaScriptStringEncode escapes quotes, backslashes and control characters, so the
        ' tktType query value can sit inside a script string literal. A missing tktType is written
        ' as an empty string.
        __w.Write(System.Web.HttpUtility.JavaScriptStringEncode(Request("tktType")))
        ' The tktType value written just before this slice comes from Request's default indexer.
        ' That indexer looks in the query string, then form fields, then cookies, then server
        ' variables, so a form field or cookie named tktType is used when the query string has
        ' none.
        Me.WriteUTF8ResourceString(__w, 984, 3239, True)
        ' The same tktType value is written a second time, at a later point in the inline script.
        __w.Write(System.Web.HttpUtility.JavaScriptStringEncode(Request("tktType")))
        ' Third slice, covering 4223 to 8271. The second tktType write sits between this slice and
        ' the one before it, so both copies land at fixed points in the script text.
        Me.WriteUTF8ResourceString(__w, 4223, 4048, True)
        ' sAllowedTypes comes from the base class and is written at this exact point of the inline
        ' script. It must be set before the head renders.
        __w.Write(sAllowedTypes)
        ' Last head slice, covering 8271 to 15837. The body picks up the same resource at 15837 in
        ' divAttchments, so head and body slices together cover 0 to 29564 with no gaps or
        ' overlaps.
        Me.WriteUTF8ResourceString(__w, 8271, 7566, True)
    End Sub

    ''' <summary>
    ''' Built first inside the form. The ScriptManager1 field gives server code a handle on it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlScriptManager1() As ScriptManager
        Dim __ctrl As ScriptManager = New ScriptManager()
        Me.ScriptManager1 = __ctrl
        __ctrl.ID = "ScriptManager1"
        Return __ctrl
    End Function

    ''' <summary>
    ''' The four hidden fields and the hidden button built in this group sit at the top of
    ''' UpdatePanle1's template, ahead of the ticket frame. Hidden inputs post their values with the
    ''' form, so script and server can exchange values through them.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnPatId() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hdnPatId = __ctrl
        ' TemplateControl points to this page, so URLs and template-relative lookups for the
        ' control resolve from the page's folder.
        __ctrl.TemplateControl = Me
        ' HtmlInputHidden already renders as type hidden, so setting the attribute here writes the
        ' same value.
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnPatId"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnHisEnabled() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hdnHisEnabled = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnHisEnabled"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnTicketSlno() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hdnTicketSlno = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnTicketSlno"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnLoadNotes() As HtmlInputButton
        Dim __ctrl As HtmlInputButton = New HtmlInputButton()
        ' Kept in btnLoadNotes, so server code can reach the button and attach to it.
        Me.btnLoadNotes = __ctrl
        __ctrl.TemplateControl = Me
        ' A plain button element does not submit the form. This hidden button only acts when
        ' script calls its click handler.
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "button")
        __ctrl.ID = "btnLoadNotes"
        ' Hidden from view; it is meant to be triggered from script rather than clicked.
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "display: none;")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnslnos() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hdnslnos = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnslnos"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivTicketNo() As HtmlGenericControl
        ' The ticket number block has the EnableSelection class and starts with only whitespace.
        ' The ticket number itself has to be filled in later.
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("div")
        ' As in the other builders, the field is assigned before the ID and attributes, so the
        ' reference exists as soon as the control does.
        Me.divTicketNo = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "divTicketNo"
        ' One class attribute holds two classes, TicketNo and EnableSelection, and either one can
        ' be targeted separately.
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "TicketNo EnableSelection")
        Dim __parser As IParserAccessor = __ctrl
        ' Assigning InnerText or InnerHtml to this div later replaces this whitespace literal,
        ' because those setters clear the child controls first.
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnCancel() As HtmlInputButton
        Dim __ctrl As HtmlInputButton = New HtmlInputButton()
        Me.btnCancel = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "button")
        __ctrl.ID = "btnCancel"
        ' The inline float and margins place Cancel at the right edge of the title bar, next to
        ' divTicketNo.
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "float: right; margin-top: 2px; margin-right: 2px; padding: 1px;")
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
        __ctrl.Value = "Cancel"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnBack() As ImageButton
        ' An ImageButton renders an image input that submits the form. Inside UpdatePanle1 with
        ' the panel's default settings, that submit becomes an asynchronous postback that
        ' refreshes the panel.
        Dim __ctrl As ImageButton = New ImageButton()
        Me.btnBack = __ctrl
        __ctrl.TemplateControl = Me
        ' The theme skin is applied before the properties below. The explicit values set
        ' afterwards override whatever the skin supplied.
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "btnBack"
        ' The ~ path resolves on render relative to the requesting page, so a browser at
        ' CRM/CRMPickupTicket.aspx gets a URL such as img/MoveBack.png.
        __ctrl.ImageUrl = "~/CRM/img/MoveBack.png"
        ' The width goes in as a raw Style attribute, while the class goes through CssClass; both
        ' end up on the rendered input.
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "width: 21%;")
        __ctrl.CssClass = "NewButton "
        __ctrl.ToolTip = "Back"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnPrevious() As ImageButton
        Dim __ctrl As ImageButton = New ImageButton()
        ' Follows the same order as btnBack: skin, then ID, image, width, class and tooltip, so
        ' the explicit values override the skin.
        Me.btnPrevious = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "btnPrevious"
        __ctrl.ImageUrl = "~/CRM/img/previous.png"
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "width: 21%;")
        __ctrl.CssClass = "NewButton "
        __ctrl.ToolTip = "Previous"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnNext() As ImageButton
        ' The last of the three navigation buttons. Each is 21 percent wide, so together they take
        ' 63 percent of their container.
        Dim __ctrl As ImageButton = New ImageButton()
        Me.btnNext = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "btnNext"
        __ctrl.ImageUrl = "~/CRM/img/next.png"
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "width: 21%;")
        __ctrl.CssClass = "NewButton "
        __ctrl.ToolTip = "Next"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblPatientName() As HtmlGenericControl
        ' The label builders that follow add no text. Each label renders empty with its ID until
        ' server code fills it.
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblPatientName = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblPatientName"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblMobile() As HtmlGenericControl
        ' Same as lblPatientName plus a 5-pixel left margin. lblvisitDate and lblReqType use the
        ' same margin.
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblMobile = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblMobile"
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "margin-left: 5px;")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblGenderAge() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblGenderAge = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblGenderAge"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblvisitDate() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblvisitDate = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblvisitDate"
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "margin-left: 5px;")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllbldoctor() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lbldoctor = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lbldoctor"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblReqType() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblReqType = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblReqType"
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "margin-left: 5px;")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblStatus() As HtmlGenericControl
        ' The tktStatus class gives styles and script a second way to select this label besides
        ' its ID.
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblStatus = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblStatus"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "tktStatus")
        ' The status label is rendered but hidden, so script can still read its text.
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "display: none;")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblPriority() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblPriority = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblPriority"
        ' Shares the tktAgentDetails class with the agent, hospital, department, group and
        ' nature-of-issue labels, so a rule on that class reaches all of them.
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "tktAgentDetails")
        Dim __parser As IParserAccessor = __ctrl
        ' As with divTicketNo, this whitespace child goes away if InnerText or InnerHtml is
        ' assigned.
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblDueDays() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblDueDays = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblDueDays"
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "")
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblDate() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblDate = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblDate"
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "")
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblSubject() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblSubject = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblSubject"
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "text-overflow:ellipsis;")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlspnSubject() As HtmlGenericControl
        ' A span, not a label, indented 12 pixels. In the template it comes after lblSubject and a
        ' resource slice.
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("span")
        Me.spnSubject = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "spnSubject"
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "margin-left: 12px;")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivDesc() As HtmlGenericControl
        ' The description block starts with whitespace only. Its text has to be supplied before
        ' rendering.
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("div")
        Me.divDesc = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "divDesc"
        ' Because the declarations are inline, they override normal-priority stylesheet rules for
        ' this block's font size, line height and margins.
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "line-height: 17px; font-size: 13px; margin-left: 14px; margin-right: 10px; margin-top: 3px;")
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblNotesBy() As HtmlGenericControl
        ' A bold label. The plain markup after it adds an unnamed empty label before
        ' lblNotesGroup.
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblNotesBy = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblNotesBy"
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "font-weight: bold;")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblNotesGroup() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblNotesGroup = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblNotesGroup"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivSavedNotes() As HtmlGenericControl
        ' The LGBorder and LGShadow classes also appear on divAttchments, divFooterTools and the
        ' frame markup.
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("div")
        Me.divSavedNotes = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "divSavedNotes"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "LGBorder LGShadow")
        ' Saved notes start hidden. Script or the base class must reveal the block once notes are
        ' loaded.
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "height: auto; display: none;")
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidFileName() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        ' hidFileName and hidVirtualPath sit in divAtt inside divAttchments. Inputs under display:
        ' none are still submitted, so their values post back while the attachments block is
        ' hidden.
        Me.hidFileName = __ctrl
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidFileName"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidVirtualPath() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hidVirtualPath = __ctrl
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidVirtualPath"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivAtt() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("div")
        Me.divAtt = __ctrl
        __ctrl.ID = "divAtt"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "LGShadow")
        ' divAtt holds the two hidden fields that carry the chosen file name and its virtual path
        ' between script and server.
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "    margin-top: 25px;height: auto; min-height: 32px; border: 1px solid rgba(224, 217, 217, 0.94);")
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        Dim __ctrl1 As HtmlInputHidden = Me.__BuildControlhidFileName()
        __parser.AddParsedSubObject(__ctrl1)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        Dim __ctrl2 As HtmlInputHidden = Me.__BuildControlhidVirtualPath()
        __parser.AddParsedSubObject(__ctrl2)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivAttchments() As HtmlGenericControl
        ' Built inside UpdatePanle1's template, between divSavedNotes and the notes editor.
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("div")
        Me.divAttchments = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "divAttchments"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "LGBorder LGShadow")
        ' The attachments block starts hidden, like the saved notes.
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "display: none;")
        Dim __parser As IParserAccessor = __ctrl
        ' The first body slice, covering 15837 to 16110. The slices are numbered in build-method
        ' order, not page order: 16110 comes next in divCancelTickets, then 16466 in the upload
        ' template, and only then 16740 at the start of UpdatePanle1's template, even though that
        ' markup appears first on the page.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(15837, 273, True))
        ' divAtt is created here, so its two hidden fields exist only after this builder runs
        ' inside the panel template.
        Dim __ctrl1 As HtmlGenericControl = Me.__BuildControldivAtt()
        __parser.AddParsedSubObject(__ctrl1)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtNotes() As CKEditor.NET.CKEditorControl
        ' A CKEditor.NET server control kept in txtNotes. The page's markup places it inside the
        ' divAddNotes wrapper.
        Dim __ctrl As CKEditor.NET.CKEditorControl = New CKEditor.NET.CKEditorControl()
        Me.txtNotes = __ctrl
        __ctrl.TemplateControl = Me
        ' The skin is applied first, so the CssClass, Height, BasePath and ExtraPlugins set below
        ' take precedence over it.
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "txtNotes"
        ' Mandatory is the same class that FupFname uses.
        __ctrl.CssClass = "Mandatory"
        ' The editor area starts 60 pixels high.
        __ctrl.Height = New Unit(60.0R, UnitType.Pixel)
        ' Editor scripts are loaded from this application-relative folder. Moving the folder
        ' requires changing this path.
        __ctrl.BasePath = "~/ckeditor"
        ' Only the font plugin is added on top of the editor's default configuration.
        __ctrl.ExtraPlugins = "font"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnNoteId() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        ' Added right after the wrapper div closes, so the field sits beside the editor rather
        ' than inside divAddNotes.
        Me.hdnNoteId = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnNoteId"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblAgentName() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblAgentName = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblAgentName"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "tktAgentDetails")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblAgentMailId() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblAgentMailId = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblAgentMailId"
        ' The mail label uses 10-pixel text and sits in the row after lblAgentName.
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "font-size: 10px;")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblHosName() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblHosName = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblHosName"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "tktAgentDetails")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblDepartment() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblDepartment = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblDepartment"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "tktAgentDetails")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblGroup() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblGroup = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblGroup"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "tktAgentDetails")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblNatureOfIssue() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("label")
        Me.lblNatureOfIssue = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "lblNatureOfIssue"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "tktAgentDetails")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnUpdate1() As HtmlInputButton
        Dim __ctrl As HtmlInputButton = New HtmlInputButton()
        ' btnUpdate1 and btnUpdate2 share the Update text, the NewButton class and the float and
        ' margin style; only display: none sets them apart.
        Me.btnUpdate1 = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "button")
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
        __ctrl.ID = "btnUpdate1"
        ' The first Update button starts hidden, while btnUpdate2 is visible from the start.
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "display: none; padding: 0px; float: right; margin-right: 7px; margin-top: -3px; border-radius: 1px;")
        __ctrl.Value = "Update"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlddlHospital() As DropDownList
        ' None of the seven drop-down lists built next gets items here, so options must be bound
        ' before rendering for a list to show choices. Each gets the theme skin before its ID and
        ' width.
        Dim __ctrl As DropDownList = New DropDownList()
        Me.ddlHospital = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "ddlHospital"
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "width: 97%;")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlddlPriority() As DropDownList
        Dim __ctrl As DropDownList = New DropDownList()
        Me.ddlPriority = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "ddlPriority"
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "width: 97%; height: 22px;")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlddlStatus() As DropDownList
        Dim __ctrl As DropDownList = New DropDownList()
        Me.ddlStatus = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "ddlStatus"
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "width: 97%; height: 22px;")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlddlGroup() As DropDownList
        ' The only one of the seven lists with AutoPostBack.
        Dim __ctrl As DropDownList = New DropDownList()
        Me.ddlGroup = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "ddlGroup"
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "width: 97%;")
        ' A change of group posts back on its own. Because the list sits inside UpdatePanle1, that
        ' postback is partial and refreshes the whole panel content.
        __ctrl.AutoPostBack = True
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlddlAgent() As DropDownList
        Dim __ctrl As DropDownList = New DropDownList()
        Me.ddlAgent = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "ddlAgent"
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "width: 97%; height: 22px;")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlddlDepartment() As DropDownList
        Dim __ctrl As DropDownList = New DropDownList()
        Me.ddlDepartment = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "ddlDepartment"
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "width: 97%;")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlddlIssueNature() As DropDownList
        Dim __ctrl As DropDownList = New DropDownList()
        Me.ddlIssueNature = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "ddlIssueNature"
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "width: 97%;")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnUpdate2() As HtmlInputButton
        Dim __ctrl As HtmlInputButton = New HtmlInputButton()
        Me.btnUpdate2 = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "button")
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
        __ctrl.ID = "btnUpdate2"
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "padding: 0px; float: right; margin-right: 7px; margin-top: -3px; border-radius: 1px;")
        __ctrl.Value = "Update"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtSave() As Button
        ' A Button renders a submit input by default, so Save submits the form. Inside
        ' UpdatePanle1, that submit is asynchronous.
        Dim __ctrl As Button = New Button()
        Me.btSave = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "btSave"
        __ctrl.CssClass = "NewButton"
        __ctrl.Text = " Save "
        __ctrl.ToolTip = "Save"
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "margin-right: 5px; width: 60px;")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnClose() As Button
        ' Close is also a default submit button, so it posts back the same way Save does.
        Dim __ctrl As Button = New Button()
        Me.btnClose = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "btnClose"
        __ctrl.CssClass = "NewButton"
        __ctrl.Text = "Close"
        __ctrl.ToolTip = "Close"
        ' The 25 percent right margin keeps Close, and Save before it, away from the right edge,
        ' while AttachFiles floats right past them.
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "margin-right: 25%; width: 60px;")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlButton1() As HtmlInputButton
        Dim __ctrl As HtmlInputButton = New HtmlInputButton()
        ' A plain HTML button labelled AttachFiles with two classes, NewButton and NButton.
        Me.Button1 = __ctrl
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "button")
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "NewButton NButton")
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "margin-top: -5px; margin-right: 13px; float: right; width: 82px;")
        __ctrl.ID = "Button1"
        __ctrl.Value = "AttachFiles"
        ' The click runs AttachImageFiles in the browser and does not post back by itself.
        CType(__ctrl, IAttributeAccessor).SetAttribute("onclick", "AttachImageFiles(this);")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivFooterTools() As HtmlGenericControl
        ' Holds Save, Close and AttachFiles in that order, with whitespace literals between them.
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("div")
        Me.divFooterTools = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "divFooterTools"
        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "LGBorder LGShadow")
        ' The footer is fixed to the bottom of the window, so Save, Close and AttachFiles stay
        ' visible while the ticket body scrolls.
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "position: fixed; bottom: -5px; background-color: #f1f1f1; width: 99%; padding: 5px; text-align: right;")
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        Dim __ctrl1 As Button = Me.__BuildControlbtSave()
        __parser.AddParsedSubObject(__ctrl1)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        Dim __ctrl2 As Button = Me.__BuildControlbtnClose()
        __parser.AddParsedSubObject(__ctrl2)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        Dim __ctrl3 As HtmlInputButton = Me.__BuildControlButton1()
        __parser.AddParsedSubObject(__ctrl3)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnTicketCancel() As Button
        ' The OK button inside the cancel dialog content. As a default Button, it submits the
        ' form.
        Dim __ctrl As Button = New Button()
        Me.btnTicketCancel = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "btnTicketCancel"
        __ctrl.CssClass = "NewButton"
        __ctrl.Text = "OK"
        __ctrl.ToolTip = "OK"
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "width: 47px; margin-top: 16px; margin-left: 63%;")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivCancelTickets() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("div")
        Me.divCancelTickets = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "divCancelTickets"
        ' The cancel dialog content starts hidden, so it is shown only when script opens it.
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "display: none;")
        Dim __parser As IParserAccessor = __ctrl
        ' This slice covers 16110 to 16466, and the upload template continues from 16466.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(16110, 356, True))
        ' The OK button sits between the table markup opened by the resource slice and the literal
        ' that closes it.
        Dim __ctrl1 As Button = Me.__BuildControlbtnTicketCancel()
        __parser.AddParsedSubObject(__ctrl1)
        ' This literal closes the table that was opened in the preceding resource slice. Both must
        ' change together.
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                            </table>" & vbCrLf & "                        "))
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlFupFname() As FileUpload
        ' FileUpload renders a file input. When it renders, it sets the form's enctype to
        ' multipart/form-data, which a posted file needs.
        Dim __ctrl As FileUpload = New FileUpload()
        Me.FupFname = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "FupFname"
        __ctrl.CssClass = "Mandatory"
        ' The upload box takes 70 percent of its container width.
        __ctrl.Width = New Unit(70.0R, UnitType.Percentage)
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidfile() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden = New HtmlInputHidden()
        ' hidfile is added right after the upload box, before the next resource slice.
        Me.hidfile = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "hidfile"
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlspfile() As HtmlGenericControl
        Dim __ctrl As HtmlGenericControl = New HtmlGenericControl("span")
        Me.spfile = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "spfile"
        ' The span shows upload messages in red and is empty until the base class fills it.
        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "color: Red")
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnUpload() As Button
        Dim __ctrl As Button = New Button()
        ' The only button in this page built with UseSubmitBehavior off.
        Me.btnUpload = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "btnUpload"
        __ctrl.CssClass = "NewButton"
        ' Hidden from view; it still posts back when script clicks it.
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "top: 3px; width: 100px; display: none;")
        ' Uses the same padded text as btSave.
        __ctrl.Text = " Save "
        ' With UseSubmitBehavior off, the button posts back through the client postback script
        ' rather than native form submission. A click raised from script still posts back while
        ' the button is hidden.
        __ctrl.UseSubmitBehavior = False
        Return __ctrl
    End Function

    ''' <summary>
    ''' Template body for UpdatePanel2; __ctrl is the panel's content container. It adds the File
    ''' Name text, the upload box, hidfile, a resource slice, the message span and the upload
    ''' button, in that order.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control20(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = __ctrl
        ' The label text "File Name" sits directly before the upload box inside the panel
        ' template.
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        File Name" & vbCrLf & "                                "))
        Dim __ctrl1 As FileUpload = Me.__BuildControlFupFname()
        __parser.AddParsedSubObject(__ctrl1)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        Dim __ctrl2 As HtmlInputHidden = Me.__BuildControlhidfile()
        __parser.AddParsedSubObject(__ctrl2)
        ' 16466 plus 274 gives 16740, the offset where UpdatePanle1's template starts reading.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(16466, 274, True))
        Dim __ctrl3 As HtmlGenericControl = Me.__BuildControlspfile()
        __parser.AddParsedSubObject(__ctrl3)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        Dim __ctrl4 As Button = Me.__BuildControlbtnUpload()
        __parser.AddParsedSubObject(__ctrl4)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
    End Sub

    ''' <summary>
    ''' Built inside UpdatePanle1's template, so this panel is created only when the outer template
    ''' runs, and its own template only after that.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlUpdatePanel2() As UpdatePanel
        Dim __ctrl As UpdatePanel = New UpdatePanel()
        Me.UpdatePanel2 = __ctrl
        __ctrl.TemplateControl = Me
        ' FupFname, hidfile, spfile and btnUpload are created only when this nested panel
        ' instantiates its template. Until then their fields are Nothing.
        __ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control20))
        __ctrl.ID = "UpdatePanel2"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Template body for UpdatePanle1, which holds most of the page. In order it adds the hidden
    ''' fields; the framed title bar with navigation; patient, visit and ticket details; the
    ''' description, notes and attachments; the notes editor and agent details; the edit drop-downs;
    ''' the footer tools; the cancel dialog; and UpdatePanel2. Short inline literals and resource
    ''' slices alternate between the controls.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control19(ByVal __ctrl As Control)
        Dim __parser As IParserAccessor = __ctrl
        ' First slice of this template, covering 16740 to 17339. It holds the markup ahead of the
        ' hidden fields.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(16740, 599, True))
        Dim __ctrl1 As HtmlInputHidden = Me.__BuildControlhdnPatId()
        __parser.AddParsedSubObject(__ctrl1)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim __ctrl2 As HtmlInputHidden = Me.__BuildControlhdnHisEnabled()
        __parser.AddParsedSubObject(__ctrl2)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim __ctrl3 As HtmlInputHidden = Me.__BuildControlhdnTicketSlno()
        __parser.AddParsedSubObject(__ctrl3)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim __ctrl4 As HtmlInputButton = Me.__BuildControlbtnLoadNotes()
        __parser.AddParsedSubObject(__ctrl4)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Dim __ctrl5 As HtmlInputHidden = Me.__BuildControlhdnslnos()
        __parser.AddParsedSubObject(__ctrl5)
        ' The fixed 590-pixel frame opened here is closed by a later resource slice. Changing the
        ' markup on one side only leaves the structure unbalanced.
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <div class=""LGBorder LGShadow"" style=""height: 590px;"">" & vbCrLf & vbCrLf & "                        " & vbCrLf & "                        <div id=""divTitle"" class=""LGBorder LGShadow divTitle"">" & vbCrLf & "                            "))
        Dim __ctrl6 As HtmlGenericControl = Me.__BuildControldivTicketNo()
        __parser.AddParsedSubObject(__ctrl6)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        Dim __ctrl7 As HtmlInputButton = Me.__BuildControlbtnCancel()
        __parser.AddParsedSubObject(__ctrl7)
        ' 17339 plus 456 gives 17795. This slice sits between btnCancel and the navigation
        ' buttons.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(17339, 456, True))
        Dim __ctrl8 As ImageButton = Me.__BuildControlbtnBack()
        __parser.AddParsedSubObject(__ctrl8)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        Dim __ctrl9 As ImageButton = Me.__BuildControlbtnPrevious()
        __parser.AddParsedSubObject(__ctrl9)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        Dim __ctrl10 As ImageButton = Me.__BuildControlbtnNext()
        __parser.AddParsedSubObject(__ctrl10)
        ' 17795 plus 436 gives 18231. This slice leads into the patient name cell.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(17795, 436, True))
        Dim __ctrl11 As HtmlGenericControl = Me.__BuildControllblPatientName()
        __parser.AddParsedSubObject(__ctrl11)
        ' The captions Mobile, Date of Visit and Type of Request are plain text inside literals,
        ' not controls, so server code cannot change them by ID.
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td style=""text-align: right;"">Mobile</td>" & vbCrLf & "                                    <td style=""font-weight: bold;"">" & vbCrLf & "                                        "))
        Dim __ctrl12 As HtmlGenericControl = Me.__BuildControllblMobile()
        __parser.AddParsedSubObject(__ctrl12)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td></td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        "))
        Dim __ctrl13 As HtmlGenericControl = Me.__BuildControllblGenderAge()
        __parser.AddParsedSubObject(__ctrl13)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td style=""text-align: right;"">Date of Visit</td>" & vbCrLf & "                                    <td style=""font-weight: bold;"">" & vbCrLf & "                                        "))
        Dim __ctrl14 As HtmlGenericControl = Me.__BuildControllblvisitDate()
        __parser.AddParsedSubObject(__ctrl14)
        ' Covers 18231 to 18488, between lblvisitDate and lbldoctor.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(18231, 257, True))
        Dim __ctrl15 As HtmlGenericControl = Me.__BuildControllbldoctor()
        __parser.AddParsedSubObject(__ctrl15)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td style=""text-align: right;"">Type of Request</td>" & vbCrLf & "                                    <td style=""font-weight: bold;"">" & vbCrLf & "                                        "))
        Dim __ctrl16 As HtmlGenericControl = Me.__BuildControllblReqType()
        __parser.AddParsedSubObject(__ctrl16)
        ' 18488 plus 583 gives 19071. This is the markup ahead of the hidden status label.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(18488, 583, True))
        Dim __ctrl17 As HtmlGenericControl = Me.__BuildControllblStatus()
        __parser.AddParsedSubObject(__ctrl17)
        ' 19071 plus 297 gives 19368. This slice leads up to lblPriority.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(19071, 297, True))
        Dim __ctrl18 As HtmlGenericControl = Me.__BuildControllblPriority()
        __parser.AddParsedSubObject(__ctrl18)
        ' Closes the priority row and opens a two-column cell for lblDueDays.
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td colspan=""2"">" & vbCrLf & "                                        "))
        Dim __ctrl19 As HtmlGenericControl = Me.__BuildControllblDueDays()
        __parser.AddParsedSubObject(__ctrl19)
        ' 19368 plus 260 gives 19628. This slice sits between lblDueDays and lblDate.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(19368, 260, True))
        Dim __ctrl20 As HtmlGenericControl = Me.__BuildControllblDate()
        __parser.AddParsedSubObject(__ctrl20)
        ' 19628 plus 407 gives 20035. This slice leads up to lblSubject.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(19628, 407, True))
        Dim __ctrl21 As HtmlGenericControl = Me.__BuildControllblSubject()
        __parser.AddParsedSubObject(__ctrl21)
        ' 20035 plus 521 gives 20556. This slice sits between lblSubject and spnSubject.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(20035, 521, True))
        Dim __ctrl22 As HtmlGenericControl = Me.__BuildControlspnSubject()
        __parser.AddParsedSubObject(__ctrl22)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        Dim __ctrl23 As HtmlGenericControl = Me.__BuildControldivDesc()
        __parser.AddParsedSubObject(__ctrl23)
        ' Covers 20556 to 20909 and follows divDesc.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(20556, 353, True))
        Dim __ctrl24 As HtmlGenericControl = Me.__BuildControllblNotesBy()
        __parser.AddParsedSubObject(__ctrl24)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    <label></label>" & vbCrLf & "                                    "))
        Dim __ctrl25 As HtmlGenericControl = Me.__BuildControllblNotesGroup()
        __parser.AddParsedSubObject(__ctrl25)
        ' 20909 plus 326 gives 21235. This slice sits between lblNotesGroup and divSavedNotes.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(20909, 326, True))
        Dim __ctrl26 As HtmlGenericControl = Me.__BuildControldivSavedNotes()
        __parser.AddParsedSubObject(__ctrl26)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                            " & vbCrLf & "                            "))
        Dim __ctrl27 As HtmlGenericControl = Me.__BuildControldivAttchments()
        __parser.AddParsedSubObject(__ctrl27)
        ' divAddNotes wraps the notes editor. It is plain markup, so the server cannot reach it by
        ' ID.
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            " & vbCrLf & "                            " & vbCrLf & vbCrLf & "                            " & vbCrLf & "                            <div id=""divAddNotes"" class=""LGBorder LGShadow"" style="""">" & vbCrLf & "                                "))
        Dim __ctrl28 As CKEditor.NET.CKEditorControl = Me.__BuildControltxtNotes()
        __parser.AddParsedSubObject(__ctrl28)
        ' Closes divAddNotes right after the editor.
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </div>" & vbCrLf & "                            "))
        Dim __ctrl29 As HtmlInputHidden = Me.__BuildControlhdnNoteId()
        __parser.AddParsedSubObject(__ctrl29)
        ' 21235 plus 565 gives 21800. This slice leads up to the agent details labels.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(21235, 565, True))
        Dim __ctrl30 As HtmlGenericControl = Me.__BuildControllblAgentName()
        __parser.AddParsedSubObject(__ctrl30)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        "))
        Dim __ctrl31 As HtmlGenericControl = Me.__BuildControllblAgentMailId()
        __parser.AddParsedSubObject(__ctrl31)
        ' 21800 plus 366 gives 22166. This slice sits between lblAgentMailId and lblHosName.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(21800, 366, True))
        Dim __ctrl32 As HtmlGenericControl = Me.__BuildControllblHosName()
        __parser.AddParsedSubObject(__ctrl32)
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(22166, 363, True))
        Dim __ctrl33 As HtmlGenericControl = Me.__BuildControllblDepartment()
        __parser.AddParsedSubObject(__ctrl33)
        ' 22529 plus 358 gives 22887. This slice sits between lblDepartment and lblGroup.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(22529, 358, True))
        Dim __ctrl34 As HtmlGenericControl = Me.__BuildControllblGroup()
        __parser.AddParsedSubObject(__ctrl34)
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(22887, 368, True))
        Dim __ctrl35 As HtmlGenericControl = Me.__BuildControllblNatureOfIssue()
        __parser.AddParsedSubObject(__ctrl35)
        ' 23255 plus 898 gives 24153. In this template, only the final 1291-character slice is
        ' longer.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(23255, 898, True))
        Dim __ctrl36 As HtmlInputButton = Me.__BuildControlbtnUpdate1()
        __parser.AddParsedSubObject(__ctrl36)
        ' 24153 plus 284 gives 24437. This slice sits between btnUpdate1 and ddlHospital; each
        ' later drop-down is preceded by its own slice of about 400 to 460 characters.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(24153, 284, True))
        Dim __ctrl37 As DropDownList = Me.__BuildControlddlHospital()
        __parser.AddParsedSubObject(__ctrl37)
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(24437, 410, True))
        Dim __ctrl38 As DropDownList = Me.__BuildControlddlPriority()
        __parser.AddParsedSubObject(__ctrl38)
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(24847, 462, True))
        Dim __ctrl39 As DropDownList = Me.__BuildControlddlStatus()
        __parser.AddParsedSubObject(__ctrl39)
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(25309, 461, True))
        Dim __ctrl40 As DropDownList = Me.__BuildControlddlGroup()
        __parser.AddParsedSubObject(__ctrl40)
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(25770, 407, True))
        Dim __ctrl41 As DropDownList = Me.__BuildControlddlAgent()
        __parser.AddParsedSubObject(__ctrl41)
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(26177, 412, True))
        Dim __ctrl42 As DropDownList = Me.__BuildControlddlDepartment()
        __parser.AddParsedSubObject(__ctrl42)
        ' 26589 plus 417 gives 27006. This slice leads up to the last drop-down list.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(26589, 417, True))
        Dim __ctrl43 As DropDownList = Me.__BuildControlddlIssueNature()
        __parser.AddParsedSubObject(__ctrl43)
        ' Closes the issue-type cell and opens the row that holds btnUpdate2.
        __parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                                                </tr>" & vbCrLf & "                                                <tr>" & vbCrLf & "                                                    <td>" & vbCrLf & "                                                        "))
        Dim __ctrl44 As HtmlInputButton = Me.__BuildControlbtnUpdate2()
        __parser.AddParsedSubObject(__ctrl44)
        ' 27006 plus 424 gives 27430. This slice sits between btnUpdate2 and the footer tools.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(27006, 424, True))
        Dim __ctrl45 As HtmlGenericControl = Me.__BuildControldivFooterTools()
        __parser.AddParsedSubObject(__ctrl45)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                        " & vbCrLf & "                        "))
        Dim __ctrl46 As HtmlGenericControl = Me.__BuildControldivCancelTickets()
        __parser.AddParsedSubObject(__ctrl46)
        ' 27430 plus 843 gives 28273. This slice sits between the cancel dialog and UpdatePanel2.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(27430, 843, True))
        ' UpdatePanel2 is nested inside this panel's content, so it is a child of UpdatePanle1's
        ' template container.
        Dim __ctrl47 As UpdatePanel = Me.__BuildControlUpdatePanel2()
        __parser.AddParsedSubObject(__ctrl47)
        ' Final slice: 28273 plus 1291 gives 29564. No slice in this page reads past 29564.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(28273, 1291, True))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlUpdatePanle1() As UpdatePanel
        Dim __ctrl As UpdatePanel = New UpdatePanel()
        Me.UpdatePanle1 = __ctrl
        ' Controls built inside __BuildControl__control19, including every hidden field, label and
        ' drop-down on the page, exist only after this panel instantiates its content template.
        ' Until then their fields stay Nothing.
        __ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control19))
        __ctrl.ID = "UpdatePanle1"
        Return __ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlfrmHome() As HtmlForm
        ' The server form that wraps the ScriptManager and both update panels. The ScriptManager
        ' has to sit inside a server-side form.
        Dim __ctrl As HtmlForm = New HtmlForm()
        Me.frmHome = __ctrl
        __ctrl.ID = "frmHome"
        Dim __parser As IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        ' The ScriptManager is added before the UpdatePanel. UpdatePanel needs a ScriptManager
        ' earlier in the page, so moving it below the panel breaks partial rendering.
        Dim __ctrl1 As ScriptManager = Me.__BuildControlScriptManager1()
        __parser.AddParsedSubObject(__ctrl1)
        ' Opens a plain wrapper div. The literal after UpdatePanle1 closes it, after adding a
        ' clear div.
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <div>" & vbCrLf & vbCrLf & "            "))
        Dim __ctrl2 As UpdatePanel = Me.__BuildControlUpdatePanle1()
        __parser.AddParsedSubObject(__ctrl2)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div class=""clear"">" & vbCrLf & "            </div>" & vbCrLf & "        </div>" & vbCrLf & "    "))
        Return __ctrl
    End Function

    ''' <summary>
    ''' Adds five children to the page in this order: the doctype and html literal, the head, the
    ''' body-opening literal, the form, and the closing literal. __ctrl is this same page instance.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As crm_crmpickupticket_aspx)
        ' Culture is initialized before any control is created, so controls built below see the
        ' request culture.
        Me.InitializeCulture()
        Dim __parser As IParserAccessor = __ctrl
        ' The doctype and html opening tag are emitted first as plain text, ahead of the head
        ' control.
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
        ' The head is built before the form, so titName and the head's children exist before any
        ' body control.
        Dim __ctrl1 As HtmlHead = Me.__BuildControl__control2()
        __parser.AddParsedSubObject(__ctrl1)
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
        Dim __ctrl2 As HtmlForm = Me.__BuildControlfrmHome()
        __parser.AddParsedSubObject(__ctrl2)
        ' The closing body and html tags are the last children of the page.
        __parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        ' The base initialization runs before the tree is built.
        MyBase.FrameworkInitialize()
        ' The resource pointer must be set before the control tree is built. Every
        ' CreateResourceBasedLiteralControl call reads its text through this pointer.
        Me.SetStringResourcePointer(__stringResource, 0)
        ' Building the tree here sets every field outside the panel templates, such as titName,
        ' frmHome, ScriptManager1 and UpdatePanle1, before the page's Init stage.
        Me.__BuildControlTree(Me)
        ' Registers the two paths wrapped in the constructor with this instance.
        Me.AddWrappedFileDependencies(__fileDependencies)
        ' Request validation is switched on after the tree is built. Form, query string and cookie
        ' values are checked when they are first read, which includes the tktType read during
        ' rendering.
        Me.Request.ValidateInput()
    End Sub

    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        ' This value identifies the page's control hierarchy for view state. It should change
        ' whenever controls are added, removed or moved.
        Return -885338083
    End Function

    ''' <summary>
    ''' The request entry point. The base Page handling calls FrameworkInitialize and then runs the
    ''' page lifecycle.
    ''' </summary>
    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        ' Request handling goes straight to the base page, with no extra steps added here.
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
