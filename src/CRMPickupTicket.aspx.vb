Imports System.IO
Imports System.Net
Imports System.Web
Imports System.Web.UI.WebControls
Imports CKEditor.NET
Imports System.Web.Services
Imports Cylaza.Sysatro.CAS.Domain
Imports Cylaza.Sysatro.CAS.Core
Imports System.Web.UI
Imports System.Configuration
Imports System.Text

Partial Public Class CRMPickupTicket
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Page-wide helper used for client script calls, date formatting and conversion. Several Catch
    ''' blocks declare a local of the same name that hides this field.
    ''' </summary>
    Dim _genFun As New GenFunction()
    ''' <summary>
    ''' One business-layer instance for the whole request. The Shared web methods cannot reach it
    ''' because they have no page instance, so each of them creates its own CrmBLL.
    ''' </summary>
    Dim _crmBll As New CrmBLL()
    Public sAllowedTypes As String
    ''' <summary>
    ''' Serial of the ticket on screen. Page fields do not survive between requests, so on postback
    ''' this is read back from hdnTicketSlno before any handler runs.
    ''' </summary>
    Public TicketSlNo As String
    ''' <summary>
    ''' Ticket serial that Next/Previous step from. LoadTicketInformation sets it, and Page_Load
    ''' copies TicketSlNo into it on postback.
    ''' </summary>
    Public _newTktSlNo As String
    ''' <summary>
    ''' Scratch values for the Next/Previous search loops. They are only meaningful inside those
    ''' click handlers.
    ''' </summary>
    Public prevTktSlNo As String
    Public nxtTktSlNo As String

    ''' <summary>
    ''' On the first request it builds every dropdown, loads the ticket, applies rights and lists
    ''' attachments. On postback it only restores the ticket serial. Either way the editor toolbar
    ''' is reconfigured, because CKEditor config is set per request.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            Try
                Dim _csession As New GenFunction()
                ' Runs before any data is read, so the session values used below (UserCode,
                ' HoCode, UserName) are checked first.
                _csession.CheckCRMSession()
                ' Zero means the notes editor is in new-note mode. btSave_Click treats any
                ' non-zero id as an edit of an existing note and checks edit rights for it.
                hdnNoteId.Value = 0
                TicketSlNo = Request("ctslno")
                ' The lists must be filled before LoadTicketInformation, because that method
                ' assigns SelectedValue on each of them. Assigning a value that is not among the
                ' items fails and aborts the rest of the load.
                FillGroup()
                FillBusinessUnit()
                FillPriority()
                FillStatus()
                LoadTicketInformation(TicketSlNo)
                ' Keeps the serial in the page so that postbacks and client script can recover
                ' which ticket is open.
                hdnTicketSlno.Value = TicketSlNo
                ' With typ=P the ticket is handed to the current user if no agent owns it yet.
                ' This runs after LoadTicketInformation, so the agent shown on screen is the one
                ' from before the pickup.
                If Request("typ") = "P" Then
                    CheckTicketAssigned()
                End If

                ' Order matters: InitializeControls first disables every editing control, then
                ' CheckUserRights re-enables only the ones the user's menu rights allow. Reversing
                ' the two calls would leave everything disabled.
                InitializeControls()
                CheckUserRights()
                ' Stores the allowed extensions in ViewState. ValidateImageData reads them there
                ' on later postbacks.
                GetAllowedFileTypes()
                LoadAttachments()
            Catch ex As Exception
                ' Failures are only logged with the method name and raw URL. The page still
                ' renders with whatever was filled before the exception.
                Dim _genFun As New GenFunction
                _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            End Try
        Else

            ' Restores the ticket serial for this request. Event handlers that run after Page_Load
            ' depend on it being set.
            TicketSlNo = hdnTicketSlno.Value
            _newTktSlNo = TicketSlNo

        End If
        RemoveCKEditorControls()
    End Sub

    ''' <summary>
    ''' Reads the comma-separated extension list from settings and caches it, upper-cased, in
    ''' ViewState. Nothing is cached when the setting is blank.
    ''' </summary>
    Public Sub GetAllowedFileTypes()
        Try
            Dim asBll As New AppsettingsBLL
            sAllowedTypes = asBll.GetDocumentFileTypes()
            If sAllowedTypes.Trim <> "" Then
                Me.ViewState("sFileTypes") = sAllowedTypes.ToUpper
            End If
        Catch ex As Exception
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Limits the notes editor toolbar to five button groups; "-" entries are separators inside a
    ''' group. This replaces the default toolbar each time it is called.
    ''' </summary>
    Public Sub RemoveCKEditorControls()
        Dim tbarr As ArrayList = New ArrayList()
        tbarr.Add(New String() {"Bold", "Italic", "Underline", "Strike", "-", "Subscript", "Superscript"})
        tbarr.Add(New String() {"JustifyLeft", "JustifyCenter", "JustifyRight", "JustifyBlock"})
        tbarr.Add(New String() {"Styles", "Format"})
        tbarr.Add(New String() {"TextColor", "BGColor"})
        tbarr.Add(New String() {"NumberedList", "BulletedList", "-", "Outdent", "Indent", "Blockquote", "CreateDiv"})
        txtNotes.config.toolbar = tbarr.ToArray()
        tbarr = Nothing
    End Sub
    ''' <summary>
    ''' Fills the department list. A non-zero code lists only that group's departments; zero lists
    ''' all groups from GetGroups. When the lookup returns no rows, the list is not rebound and
    ''' keeps its previous items.
    ''' </summary>
    Public Sub FillDepartments(Optional ByVal GroupCode As Integer = 0)
        Dim _dtDepartments As New DataTable
        If GroupCode <> 0 Then
            _dtDepartments = _crmBll.GetDepartmentsByGroupId(GroupCode)
            If Not IsNothing(_dtDepartments) And _dtDepartments.Rows.Count > 0 Then
                ddlDepartment.DataSource = _dtDepartments
                ddlDepartment.DataTextField = "GRC_DESC"
                ddlDepartment.DataValueField = "GR_CODE"
                ddlDepartment.DataBind()
            End If
        Else
            _dtDepartments = _crmBll.GetGroups
            If Not IsNothing(_dtDepartments) And _dtDepartments.Rows.Count > 0 Then
                ddlDepartment.DataSource = _dtDepartments
                ddlDepartment.DataTextField = "GRC_DESC"
                ddlDepartment.DataValueField = "GR_CODE"
                ddlDepartment.DataBind()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Binds priorities by CP_CODE. LoadTicketInformation later selects the ticket's CP_CODE from
    ''' this list.
    ''' </summary>
    Public Sub FillPriority()
        Dim _dtPriority As DataTable
        _dtPriority = _crmBll.GetPriority()
        If Not IsNothing(_dtPriority) And _dtPriority.Rows.Count > 0 Then
            ddlPriority.DataSource = _dtPriority
            ddlPriority.DataTextField = "CPC_PRIORITY"
            ddlPriority.DataValueField = "CP_CODE"
            ddlPriority.DataBind()
        End If
    End Sub

    ''' <summary>
    ''' Binds issue natures for a group. When there are none, the list is bound to Nothing and
    ''' emptied, so SelectedValue becomes "". UpdateTicketStatus then stores that as 0.
    ''' </summary>
    Public Sub FillNatureOfIssue(ByVal GroupCode As Integer)
        Dim _dtNature As DataTable
        _dtNature = _crmBll.GetCrmNatureOfIssueByGroupCode(GroupCode)
        If Not IsNothing(_dtNature) And _dtNature.Rows.Count > 0 Then
            ddlIssueNature.DataSource = _dtNature
            ddlIssueNature.DataTextField = "PFC_OPTION"
            ddlIssueNature.DataValueField = "PFOP_SLNO"
            ddlIssueNature.DataBind()
        Else
            ddlIssueNature.DataSource = Nothing
            ddlIssueNature.DataBind()
        End If
    End Sub

    ''' <summary>
    ''' Fills the group list and then cascades: departments, issue natures and agents are all loaded
    ''' for whichever group ends up selected, normally the first active one after binding.
    ''' </summary>
    Public Sub FillGroup()
        Dim _dtGroups As DataTable
        _dtGroups = _crmBll.GetSubGroups
        If Not IsNothing(_dtGroups) And _dtGroups.Rows.Count > 0 Then
            ' Keeps only rows whose SGC_STATUS is 'Y', so inactive groups cannot be chosen.
            _dtGroups = _dtGroups.Select("SGC_STATUS='Y'").CopyToDataTable

            ddlGroup.DataSource = _dtGroups
            ddlGroup.DataTextField = "SGC_DESC"
            ddlGroup.DataValueField = "SG_CODE"
            ddlGroup.DataBind()
        End If
        ' SelectedValue is a string and is converted to Integer for these calls. They therefore
        ' expect the group list to hold a value.
        FillDepartments(ddlGroup.SelectedValue)
        FillNatureOfIssue(ddlGroup.SelectedValue)
        FillAgents(ddlGroup.SelectedValue)
    End Sub
    ''' <summary>
    ''' Binds the agents for a group and then puts "--Select--" with value "0" at index 0.
    ''' UpdateTicketStatus reads "0" as no agent assigned.
    ''' </summary>
    Public Sub FillAgents(Optional ByRef GroupCode As Integer = 0)
        Dim _Agents As DataTable
        _Agents = _crmBll.GetCrmAgents(GroupCode)
        If Not IsNothing(_Agents) And _Agents.Rows.Count > 0 Then
            ddlAgent.DataSource = _Agents
            ddlAgent.DataTextField = "USC_NAME"
            ddlAgent.DataValueField = "US_CODE"
            ddlAgent.DataBind()
        End If
        ddlAgent.Items.Insert(0, (New ListItem("--Select--", "0")))
    End Sub

    Public Sub FillStatus()
        Dim _dtStatus As DataTable
        _dtStatus = _crmBll.GetCrmStatus()
        If Not IsNothing(_dtStatus) And _dtStatus.Rows.Count > 0 Then
            ddlStatus.DataSource = _dtStatus
            ddlStatus.DataTextField = "TSC_STATUS"
            ddlStatus.DataValueField = "TSC_ID"
            ddlStatus.DataBind()
        End If
    End Sub

    ''' <summary>
    ''' Chooses the hospital list by whether the first hospital record is central. For non-central,
    ''' every hospital is listed and the list is locked. For central, the user's own groups are
    ''' listed, the session hospital is preselected, and the list is locked when there is just one
    ''' choice.
    ''' </summary>
    Private Sub FillBusinessUnit()
        Dim bussBll As New HospitalBLL
        Dim bussLst As New HospitalDto
        Dim cri As New Criteria
        ' Only the first DTO returned for an empty Criteria decides the mode.
        bussLst = bussBll.Retrieve(cri)(0)
        If Not bussLst.CentralHospital Then
            ddlHospital.Enabled = False
            Dim ds As DataTable
            ds = bussBll.RetrieveAsDt
            ddlHospital.DataSource = ds
            ddlHospital.DataValueField = "HospitalCode"
            ddlHospital.DataTextField = "HospitalName"
            ddlHospital.DataBind()

        Else
            Dim profileLogic As New UserProfileBLL()
            Dim dtUserGroups As DataTable = profileLogic.GetUserGroups(Session("UserCode"))
            If Not IsNothing(dtUserGroups) Then
                ddlHospital.Enabled = True
                ddlHospital.DataSource = dtUserGroups
                ddlHospital.DataValueField = "MH_CODE"
                ddlHospital.DataTextField = "MHC_DESC"
                ddlHospital.DataBind()

                If Not IsNothing(Session("HoCode")) Then
                    ' Trimmed because the session value may carry padding that would not match the
                    ' bound MH_CODE values.
                    ddlHospital.SelectedValue = Session("HoCode").ToString().Trim
                End If
                ' With exactly one entry there is nothing to choose, so the list is disabled after
                ' binding.
                If dtUserGroups.Rows.Count = 1 Then
                    ddlHospital.Enabled = False
                End If

            End If
        End If


    End Sub

    ''' <summary>
    ''' Assigns the open ticket to the current user, but only when its CTC_AGENTUSCODE is DBNull. A
    ''' ticket that already has an agent is left unchanged and no message is shown.
    ''' </summary>
    Public Sub CheckTicketAssigned()
        Try
            Dim dtTicketdetails As New DataTable
            dtTicketdetails = _crmBll.GetTicketDetails("", TicketSlNo, "")
            If Not IsNothing(dtTicketdetails) And dtTicketdetails.Rows.Count > 0 Then
                If IsDBNull(dtTicketdetails.Rows(0)("CTC_AGENTUSCODE")) Then
                    Dim _crmTicket As New CrmTickets
                    _crmTicket.CT_SLNO = TicketSlNo
                    _crmTicket.AgentUserCode = Session("UserCode")
                    Dim result As New Object()
                    result = New Cylaza.Sysatro.CAS.Domain.CrmBLL().PickupTicket(_crmTicket)
                    ' The business call returns Object. Only a Boolean result shows a message; any
                    ' other type is silently ignored.
                    If TypeOf result Is Boolean Then
                        If CBool(result) Then
                            _genFun.RunScript(Me, "ShowError('Info','Ticket Assigned')", False)
                        Else
                            _genFun.RunScript(Me, "ShowError('Error','There is an Error')", False)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Builds a CrmTickets record from the current dropdown selections and the session user and
    ''' saves it. Every field is sent, so a dropdown the user could not edit still writes back its
    ''' loaded value.
    ''' </summary>
    Public Sub UpdateTicketStatus()
        Try
            Dim ticketInfo As New CrmTickets
            ticketInfo.CT_SLNO = TicketSlNo
            ticketInfo.MH_CODE = ddlHospital.SelectedValue
            ticketInfo.CP_CODE = ddlPriority.SelectedValue
            ticketInfo.GR_CODE = ddlDepartment.SelectedValue
            ' An emptied issue-nature list (see FillNatureOfIssue) gives "", which is stored as 0
            ' instead of failing the numeric assignment.
            If ddlIssueNature.SelectedValue = "" Then
                ticketInfo.PFOP_SLNO = 0
            Else
                ticketInfo.PFOP_SLNO = ddlIssueNature.SelectedValue
            End If
            ticketInfo.SG_CODE = ddlGroup.SelectedValue
            ticketInfo.TSC_ID = ddlStatus.SelectedValue
            ticketInfo.US_CODE = Session("UserCode")
            ' The "--Select--" placeholder that FillAgents inserts means no agent, which is sent
            ' as an empty code.
            If ddlAgent.SelectedValue = "0" Then
                ticketInfo.AgentUserCode = ""
            Else
                ticketInfo.AgentUserCode = ddlAgent.SelectedValue
            End If

            Dim result As New Object()
            result = New Cylaza.Sysatro.CAS.Domain.CrmBLL().UpdateTicketStaus(ticketInfo)
            If TypeOf result Is Boolean Then
                If CBool(result) Then
                    _genFun.RunScript(Me, "ShowError('Info','Data Updated Successfully')", False)
                Else
                    _genFun.RunScript(Me, "ShowError('Error','There is an Error')", False)
                End If
            End If

        Catch ex As Exception
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Renders every note of the ticket as HTML into divSavedNotes. The edit and delete icons are
    ''' emitted according to the user's menu rights and start hidden with display:none.
    ''' </summary>
    Public Sub LoadTicketNotes()
        Try
            Dim menuLogic As New MenuBLL
            Dim usermenudetails As New DataTable
            ' The same rights query (module "CM", mode "E") is used by CheckUserRights,
            ' DeleteTicketNotes and btSave_Click, so all of them agree on what the user may do.
            usermenudetails = menuLogic.GetUserMenuData(Session("HoCode"), Session("UserCode"), Session("UserName"), "CM", "E", "")
            Dim _dtNotes As New DataTable
            Dim sb As New System.Text.StringBuilder
            Dim sanitizer As New Ganss.Xss.HtmlSanitizer()
            ' A note id of 0 asks for all notes of the ticket. EditTicketNotes passes a real id to
            ' fetch a single note.
            _dtNotes = _crmBll.GetTicketNotes(TicketSlNo, 0)
            If Not IsNothing(_dtNotes) And _dtNotes.Rows.Count > 0 Then
                divSavedNotes.Style.Remove("display")
                For x As Integer = 0 To _dtNotes.Rows.Count - 1
                    sb.AppendLine("<div id='divNotes' class='LGBorder LGShadow TktNotes' style='color:black;'>")
                    sb.AppendLine("<span id='spnNotes'>")
                    ' Notes are stored as rich-editor HTML, so they pass through the HTML
                    ' sanitizer before being placed into the page markup.
                    sb.AppendLine("" & sanitizer.Sanitize(_dtNotes.Rows(x)("CNC_NOTES").ToString()) & "")
                    sb.AppendLine("</span>")
                    sb.AppendLine("<span  id='spnName' style='margin-left:65%;'>")
                    sb.AppendLine("" & _dtNotes.Rows(x)("USC_NAME") & "")
                    sb.AppendLine("</span>")
                    sb.AppendLine("<span  id='spnDate' style='float:right;    margin-right: 82px;'>")
                    ' A note without a posted date still gets its date span, just empty.
                    If Not IsDBNull(_dtNotes.Rows(x)("CND_POSTEDDATE")) Then
                        sb.AppendLine(LoadDate(_dtNotes.Rows(x)("CND_POSTEDDATE")))
                    End If
                    sb.AppendLine("</span>")
                    sb.AppendLine("<span id='spnButtons' style='float:right;    margin-top: -16px;'>")
                    If usermenudetails.Rows.Count > 0 Then
                        ' Edit-everyone's-notes takes precedence. The own-notes right is only
                        ' consulted when it is absent, and then the icon appears only on notes
                        ' whose US_CODE equals the session user.
                        If usermenudetails.Select("CMENU_UNIQUEID='ALLOW_EDIT_EVERYONES_NOTES'").Count() > 0 Then
                            sb.AppendLine("  <img id='btnNoteEdit' src='../Img/edit.png' title='Edit' alt='Edit img' data-slno='" & _dtNotes.Rows(x)("CN_NID") & "' style='display:none;padding: 0px;cursor:pointer;' class='NewButton editbtn'>")
                        ElseIf usermenudetails.Select("CMENU_UNIQUEID='ALLOW_EDIT_THEIR_OWN_NOTES'").Count() > 0 Then
                            If _dtNotes.Rows(x)("US_CODE") = Session("UserCode") Then
                                sb.AppendLine("  <img id='btnNoteEdit' src='../Img/edit.png' title='Edit' alt='Edit img' data-slno='" & _dtNotes.Rows(x)("CN_NID") & "' style='display:none;padding: 0px;cursor:pointer;' class='NewButton editbtn'>")
                            End If
                        End If

                        ' Delete is independent of the edit rights. DeleteTicketNotes checks the
                        ' same right again on the server.
                        If usermenudetails.Select("CMENU_UNIQUEID='ALLOW_DELETE_NOTES'").Count() > 0 Then
                            sb.AppendLine("  <img id='btnNoteDelete' src='../img/Clear.png' title='Delete' alt='Delete img' data-slno='" & _dtNotes.Rows(x)("CN_NID") & "'  style='display:none;padding: 1px;cursor:pointer;' class='NewButton delbtn'>")
                        End If
                        ' The top icon is only added when the user has at least one menu row.
                        sb.AppendLine("  <img id='btnGoTop' src='img/up.png' title='Top' alt='Top img'  style='display:none;padding: 0px;cursor:pointer;    width: 18px;' class='NewButton'>")
                    End If
                    sb.AppendLine("</span>")
                    sb.AppendLine("</div>")

                Next
                ' The container is only replaced when notes exist. With no notes, the previous
                ' markup and display style stay as they were.
                divSavedNotes.InnerHtml = sb.ToString

            End If
        Catch ex As Exception
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads one ticket by serial into the labels, the editable dropdowns, the hidden fields, the
    ''' notes and the attachments. Both serial fields are updated first so that the later calls work
    ''' on the new ticket. Nothing changes when no row is found.
    ''' </summary>
    Public Sub LoadTicketInformation(ByVal _tktSlNo As String)
        Try
            _newTktSlNo = _tktSlNo
            TicketSlNo = _tktSlNo
            Dim dtTicketdetails As DataTable
            dtTicketdetails = _crmBll.GetTicketDetails("", TicketSlNo, "")
            If Not IsNothing(dtTicketdetails) And dtTicketdetails.Rows.Count > 0 Then
                Dim _ptNo As String = ""
                Dim _ptname As String = ""
                If Not IsDBNull(dtTicketdetails.Rows(0)("CTC_NAME")) Then
                    _ptname = dtTicketdetails.Rows(0)("CTC_NAME")
                End If
                If Not IsDBNull(dtTicketdetails.Rows(0)("PT_NO")) Then
                    ' hdnPatId is what LoadAttachments and btnUpload_Click use to find the
                    ' patient's file folder.
                    hdnPatId.Value = dtTicketdetails.Rows(0)("PT_NO")
                    _ptNo = " [" & dtTicketdetails.Rows(0)("PT_NO") & "]"
                End If
                lblPatientName.InnerText = _ptname & _ptNo
                lblMobile.InnerText = IIf(Not IsDBNull(dtTicketdetails.Rows(0)("CTC_MOBILE")), dtTicketdetails.Rows(0)("CTC_MOBILE"), "")
                lbldoctor.InnerText = IIf(Not IsDBNull(dtTicketdetails.Rows(0)("DOC_NAME")), dtTicketdetails.Rows(0)("DOC_NAME"), "")
                Dim strGender As String = ""
                ' Any gender value other than "M" is shown as Female.
                If dtTicketdetails.Rows(0)("CTC_GENDER") = "M" Then
                    strGender = "Male / "
                Else
                    strGender = "Female / "
                End If

                ' Only non-zero age parts are appended. For example, 4 years, 0 months and 12 days
                ' gives "Male / 4Y 12D ".
                If Not dtTicketdetails.Rows(0)("CTN_YEARAGE") = 0 Then
                    strGender = strGender & dtTicketdetails.Rows(0)("CTN_YEARAGE") & "Y "
                End If
                If Not dtTicketdetails.Rows(0)("CTN_MONTHAGE") = 0 Then
                    strGender = strGender & dtTicketdetails.Rows(0)("CTN_MONTHAGE") & "M "
                End If
                If Not dtTicketdetails.Rows(0)("CTN_DAYAGE") = 0 Then
                    strGender = strGender & dtTicketdetails.Rows(0)("CTN_DAYAGE") & "D "
                End If
                lblGenderAge.InnerText = strGender

                If Not IsDBNull(dtTicketdetails.Rows(0)("CTD_LASTVISITDATE")) Then
                    lblvisitDate.InnerText = _genFun.GetDateString(dtTicketdetails.Rows(0)("CTD_LASTVISITDATE"), "dd/MM/yyyy")
                End If
                ' The label shows at most 130 characters of the subject; spnSubject below receives
                ' the full text.
                lblSubject.InnerText = TrimString(IIf(Not IsDBNull(dtTicketdetails.Rows(0)("TSC_SUBJECT")), dtTicketdetails.Rows(0)("TSC_SUBJECT"), ""), 130)
                ' The detail is assigned as HTML, not text, so markup stored in TSC_DETAIL
                ' renders.
                divDesc.InnerHtml = IIf(Not IsDBNull(dtTicketdetails.Rows(0)("TSC_DETAIL")), dtTicketdetails.Rows(0)("TSC_DETAIL"), "")

                spnSubject.InnerText = IIf(Not IsDBNull(dtTicketdetails.Rows(0)("TSC_SUBJECT")), dtTicketdetails.Rows(0)("TSC_SUBJECT"), "")

                'Agent Info
                lblAgentName.InnerText = IIf(Not IsDBNull(dtTicketdetails.Rows(0)("AGENTNAME")), dtTicketdetails.Rows(0)("AGENTNAME"), "")
                lblAgentMailId.InnerText = IIf(Not IsDBNull(dtTicketdetails.Rows(0)("AGENTEMAIL")), dtTicketdetails.Rows(0)("AGENTEMAIL"), "")


                lblHosName.InnerText = IIf(Not IsDBNull(dtTicketdetails.Rows(0)("MHC_DESC")), dtTicketdetails.Rows(0)("MHC_DESC"), "")
                lblDepartment.InnerText = IIf(Not IsDBNull(dtTicketdetails.Rows(0)("GRC_DESC")), dtTicketdetails.Rows(0)("GRC_DESC"), "")
                lblGroup.InnerText = IIf(Not IsDBNull(dtTicketdetails.Rows(0)("SGC_DESC")), dtTicketdetails.Rows(0)("SGC_DESC"), "")
                lblNatureOfIssue.InnerText = IIf(Not IsDBNull(dtTicketdetails.Rows(0)("PFC_OPTION")), dtTicketdetails.Rows(0)("PFC_OPTION"), "")


                If Not IsDBNull(dtTicketdetails.Rows(0)("TSC_STATUS")) Then
                    lblStatus.Style.Remove("display")
                End If
                ' StrConv with vbProperCase turns "IN PROGRESS" into "In Progress". The label is
                ' unhidden only when a status exists.
                lblStatus.InnerText = If(Not IsDBNull(dtTicketdetails.Rows(0)("TSC_STATUS")), StrConv(dtTicketdetails.Rows(0)("TSC_STATUS"), vbProperCase), "")
                lblPriority.InnerText = If(Not IsDBNull(dtTicketdetails.Rows(0)("CPC_PRIORITY")), StrConv(dtTicketdetails.Rows(0)("CPC_PRIORITY"), vbProperCase), "")
                lblReqType.InnerText = IIf(Not IsDBNull(dtTicketdetails.Rows(0)("CRC_DESC")), dtTicketdetails.Rows(0)("CRC_DESC"), "")
                ddlHospital.SelectedValue = dtTicketdetails.Rows(0)("MH_CODE")
                ddlPriority.SelectedValue = IIf(Not IsDBNull(dtTicketdetails.Rows(0)("CP_CODE")), dtTicketdetails.Rows(0)("CP_CODE"), "")
                ddlStatus.SelectedValue = IIf(Not IsDBNull(dtTicketdetails.Rows(0)("TSC_ID")), dtTicketdetails.Rows(0)("TSC_ID"), "")
                ddlGroup.SelectedValue = IIf(Not IsDBNull(dtTicketdetails.Rows(0)("SG_CODE")), dtTicketdetails.Rows(0)("SG_CODE"), "")
                ' Dependent lists are refilled for the ticket's group before their values are
                ' selected. Otherwise the ticket's department, nature or agent might not be in the
                ' list.
                FillDepartments(ddlGroup.SelectedValue)
                ddlDepartment.SelectedValue = IIf(Not IsDBNull(dtTicketdetails.Rows(0)("GR_CODE")), dtTicketdetails.Rows(0)("GR_CODE"), "")
                FillNatureOfIssue(ddlGroup.SelectedValue)
                ddlIssueNature.SelectedValue = IIf(Not IsDBNull(dtTicketdetails.Rows(0)("PFOP_SLNO")), dtTicketdetails.Rows(0)("PFOP_SLNO"), "")
                FillAgents(ddlGroup.SelectedValue)
                ddlAgent.SelectedValue = IIf(Not IsDBNull(dtTicketdetails.Rows(0)("CTC_AGENTUSCODE")), dtTicketdetails.Rows(0)("CTC_AGENTUSCODE"), "")
                If Not IsDBNull(dtTicketdetails.Rows(0)("TSD_DATE")) Then
                    lblDate.InnerText = LoadDate(dtTicketdetails.Rows(0)("TSD_DATE"))
                End If
                divTicketNo.InnerText = TicketSlNo
                hdnTicketSlno.Value = TicketSlNo
                ' Notes and attachments are reloaded here, so Next/Previous navigation and updates
                ' also refresh them.
                LoadTicketNotes()
                LoadAttachments()
            End If
        Catch ex As Exception
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Formats a timestamp as "On " plus a three-letter day name and the date in the form "dd MMM
    ''' yyyy hh:mm tt". A Monday yields "On Mon, " followed by that date text.
    ''' </summary>
    Public Function LoadDate(ByVal _date As DateTime) As String
        Dim dayName As String
        Select Case _date.DayOfWeek
            Case DayOfWeek.Sunday
                dayName = "Sunday"
                Exit Select
            Case DayOfWeek.Monday
                dayName = "Monday"
                Exit Select
            Case DayOfWeek.Tuesday
                dayName = "Tuesday"
                Exit Select
            Case DayOfWeek.Wednesday
                dayName = "Wednesday"
                Exit Select
            Case DayOfWeek.Thursday
                dayName = "Thursday"
                Exit Select
            Case DayOfWeek.Friday
                dayName = "Friday"
                Exit Select
            Case DayOfWeek.Saturday
                dayName = "Saturday"
                Exit Select
            Case Else
                dayName = "Apocalypse: we're all boned."
                Exit Select
        End Select
        dayName = "On " & dayName.Substring(0, 3) & ", " & _genFun.GetDateString(_date, "dd MMM yyyy hh:mm tt")
        Return dayName

    End Function

    ''' <summary>
    ''' Called from client script to fill the editor when a note is edited. It is Shared, so it uses
    ''' its own CrmBLL.
    ''' </summary>
    <WebMethod()> _
    Public Shared Function EditTicketNotes(ByVal TktSlNo As String, ByVal NoteSlNo As Integer) As Dictionary(Of String, String)
        Try
            Dim _dtNotes As New DataTable
            Dim dic As New Dictionary(Of String, String)
            _dtNotes = New Cylaza.Sysatro.CAS.Domain.CrmBLL().GetTicketNotes(TktSlNo, NoteSlNo)
            If Not IsNothing(_dtNotes) And _dtNotes.Rows.Count > 0 Then
                dic.Add("Notes", _dtNotes.Rows(0)("CNC_NOTES").ToString())
                dic.Add("NoteSlno", _dtNotes.Rows(0)("CN_NID").ToString())
            Else
                ' "NoData" with an empty id tells the caller that the note was not found.
                dic.Add("Notes", "NoData")
                dic.Add("NoteSlno", "")
            End If
            Return dic
        Catch ex As Exception
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            ' On an exception the caller receives Nothing instead of a dictionary.
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Soft-deletes a note by saving it with IsCancelled "Y". Session values come from
    ''' HttpContext.Current because a Shared method has no page.
    ''' </summary>
    <WebMethod()> _
    Public Shared Function DeleteTicketNotes(ByVal TktSlNo As String, ByVal NoteSlNo As Integer) As Boolean
        Try
            Dim usermenudetails As DataTable = New MenuBLL().GetUserMenuData(HttpContext.Current.Session("HoCode"), HttpContext.Current.Session("UserCode"), HttpContext.Current.Session("UserName"), "CM", "E", "")
            ' Checked on the server as well, so a request without ALLOW_DELETE_NOTES returns False
            ' even if the icon was shown.
            If usermenudetails.Select("CMENU_UNIQUEID='ALLOW_DELETE_NOTES'").Count() = 0 Then Return False
            Dim ticketNote As New CrmTicketNotes
            ticketNote.NotesID = NoteSlNo
            ticketNote.TicketSlNo = TktSlNo
            ticketNote.UserCode = HttpContext.Current.Session("UserCode")
            ticketNote.IsCancelled = "Y"c
            Dim result As New Object()
            result = New Cylaza.Sysatro.CAS.Domain.CrmBLL().CancelTicketNotes(ticketNote)
            ' When the result is not Boolean, no Return runs and the function yields Boolean's
            ' default, False.
            If TypeOf result Is Boolean Then
                If CBool(result) Then
                    Return True
                Else
                    Return False
                End If
            End If

        Catch ex As Exception
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Derives "N units ago" text from the difference between the given date and now. Each later
    ''' threshold overwrites the earlier text. For example, a date three days before at the same
    ''' clock time has h = 72 ≥ 24, so the text ends as "3 days ago".
    ''' </summary>
    Public Sub GetPostedDay(ByVal CreatedDate As String)
        Dim datecreate As String = CreatedDate
        Dim currentDate As String = Convert.ToString(DateTime.Now)
        Dim m, h, d, mo As Long
        Dim aa As DateTime = CDate(CreatedDate)
        Dim postedText As String
        ' DateDiff on the string forms parses both with the current culture and counts interval
        ' boundaries crossed, not whole elapsed units.
        Dim s As Integer = DateDiff("s", datecreate, currentDate)
        h = DateDiff("h", datecreate, currentDate)
        m = DateDiff("n", datecreate, currentDate)
        mo = DateDiff("m", datecreate, currentDate)
        Dim y As Long = DateDiff("yyyy", datecreate, currentDate)
        Dim w As Long = DateDiff("ww", datecreate, currentDate)
        d = DateDiff("d", datecreate, currentDate)

        If s > 60 Then
            postedText = Convert.ToString(m) & " minutes ago"
        ElseIf s < 60 Then
            If s < 0 Then
                postedText = "1 second ago"
            Else
                postedText = Convert.ToString(s) & " seconds ago"
            End If
        End If
        If m >= 60 Then
            postedText = Convert.ToString(h)
            ' The string is compared with a Double, so VB converts it. "1" equals 1.0 and selects
            ' the singular word.
            If postedText = 1.0 Then
                postedText += " hour ago"
            Else
                postedText += " hours ago"
            End If
        End If
        If h >= 24 Then
            postedText = Convert.ToString(d)
            If postedText = 1.0 Then
                postedText += " day ago"
            Else
                postedText += " days ago"
            End If
        End If
        If d > 30 Then
            postedText = Convert.ToString(mo)
            If postedText = 1.0 Then
                postedText += " month ago"
            Else
                postedText += " months ago"
            End If
        End If
        If d > 365 Then
            postedText = Convert.ToString(y)
            If postedText = 1.0 Then
                postedText += " year ago"
            Else
                postedText += " years ago"
            End If
        End If

        Dim postedOn As String

        ' Dates older than a week in the current year give "MMM dd". Other years give "dd/MM/yy".
        ' Recent dates give day name and time. All use the invariant culture.
        If d > 7 And aa.Year = DateTime.Now.Year Then
            postedOn = aa.ToString("MMM dd", System.Globalization.CultureInfo.InvariantCulture)
        ElseIf aa.Year <> DateTime.Now.Year Then
            postedOn = aa.ToString("dd/MM/yy", System.Globalization.CultureInfo.InvariantCulture)
        Else
            postedOn = aa.ToString("ddd,hh:mm,tt", System.Globalization.CultureInfo.InvariantCulture)
        End If
    End Sub
    ''' <summary>
    ''' Enables each editing control whose menu right the user holds. Every edit right also enables
    ''' both update buttons. It only ever enables, so InitializeControls must run first.
    ''' </summary>
    Public Sub CheckUserRights()
        Try
            Dim menuLogic As New MenuBLL
            Dim usermenudetails As New DataTable
            usermenudetails = menuLogic.GetUserMenuData(Session("HoCode"), Session("UserCode"), Session("UserName"), "CM", "E", "")
            If usermenudetails.Rows.Count > 0 Then
                If usermenudetails.Select("CMENU_UNIQUEID='ALLOW_EDIT_PRIORITY'").Count() > 0 Then
                    ddlPriority.Enabled = True
                    btnUpdate1.Disabled = False
                    btnUpdate2.Disabled = False
                End If
                If usermenudetails.Select("CMENU_UNIQUEID='ALLOW_EDIT_STATUS'").Count() > 0 Then
                    ddlStatus.Enabled = True
                    btnUpdate1.Disabled = False
                    btnUpdate2.Disabled = False
                End If
                If usermenudetails.Select("CMENU_UNIQUEID='ALLOW_EDIT_GROUP'").Count() > 0 Then
                    ddlGroup.Enabled = True
                    btnUpdate1.Disabled = False
                    btnUpdate2.Disabled = False
                End If
                If usermenudetails.Select("CMENU_UNIQUEID='ALLOW_EDIT_AGENTS'").Count() > 0 Then
                    ddlAgent.Enabled = True
                    btnUpdate1.Disabled = False
                    btnUpdate2.Disabled = False
                End If
                If usermenudetails.Select("CMENU_UNIQUEID='ALLOW_EDIT_DEPT'").Count() > 0 Then
                    ddlDepartment.Enabled = True
                    btnUpdate1.Disabled = False
                    btnUpdate2.Disabled = False
                End If
                If usermenudetails.Select("CMENU_UNIQUEID='ALLOW_EDIT_NATURE_OF_ISSUE'").Count() > 0 Then
                    ddlIssueNature.Enabled = True
                    btnUpdate1.Disabled = False
                    btnUpdate2.Disabled = False
                End If
                ' Cancelling needs its own right. Holding edit rights alone leaves btnCancel
                ' disabled.
                If usermenudetails.Select("CMENU_UNIQUEID='ALLOW_DELETE_TICKETS'").Count() > 0 Then
                    btnCancel.Disabled = False

                End If
                ' The reply right enables the notes editor and the save button together.
                If usermenudetails.Select("CMENU_UNIQUEID='ALLOW_SEND_REPLAY_TICKETS'").Count() > 0 Then
                    txtNotes.Enabled = True
                    btSave.Enabled = True
                End If
            End If
        Catch ex As Exception
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Locks every editing control and all three action buttons. It is also used after a successful
    ''' cancel so the cancelled ticket can no longer be edited.
    ''' </summary>
    Public Sub InitializeControls()
        ddlPriority.Enabled = False
        ddlStatus.Enabled = False
        ddlGroup.Enabled = False
        ddlAgent.Enabled = False
        ddlDepartment.Enabled = False
        ddlIssueNature.Enabled = False
        btnCancel.Disabled = True

        txtNotes.Enabled = False
        btSave.Enabled = False

        btnUpdate1.Disabled = True
        btnUpdate2.Disabled = True
    End Sub
    ''' <summary>
    ''' Takes the eight characters after the first two, adds one with the same zero padding, and
    ''' prefixes the session HoCode. "XY00000041" with HoCode "XY" gives "XY00000042".
    ''' </summary>
    Public Function GetNextTicketSlno(ByVal tktSlno As String) As String
        Dim slno As String = ""
        slno = tktSlno.Substring(2, 8)
        Dim nextNo As String = ""
        ' PadLeft keeps the width. "00000099" + 1 = 100 becomes "00000100".
        nextNo = CStr(CInt(slno) + 1).PadLeft(slno.Length, "0"c)
        slno = nextNo
        slno = Session("HoCode") & slno
        Return slno
    End Function

    ''' <summary>
    ''' Mirror of GetNextTicketSlno. "XY00000042" becomes "XY00000041" when the session HoCode is
    ''' "XY".
    ''' </summary>
    Public Function GetPreviousTicketSlno(ByVal tktSlno As String) As String
        Dim slno As String = ""
        slno = tktSlno.Substring(2, 8)
        Dim prevNo As String = ""
        prevNo = CStr(CInt(slno) - 1).PadLeft(slno.Length, "0"c)
        slno = prevNo
        slno = Session("HoCode") & slno
        Return slno
    End Function
    ''' <summary>
    ''' Cuts to _len characters when the trimmed text is longer. The cut applies to the untrimmed
    ''' value, so leading spaces count. DBNull gives "".
    ''' </summary>
    Protected Function TrimString(ByVal Val As Object, ByVal _len As Integer) As String
        If IsDBNull(Val) Then Return ""
        If (Val.ToString.Trim.Length > _len) Then
            Return Val.ToString().Substring(0, _len)
        Else
            Return Val
        End If
    End Function
    ''' <summary>
    ''' Builds the attachment list for the ticket. The web base path comes from the patient's
    ''' scanned-file row, or from hospital settings when there is no row or its FTP path is blank.
    ''' Each file becomes an icon, a link, a date and a delete control.
    ''' </summary>
    Private Sub LoadAttachments()

        Dim FtpImagePath As String = ""
        Dim FtpUserName As String = ""
        Dim FtpPassword As String = ""
        Dim WebImagePath As String = ""
        Dim patientfolder As String = ""

        Dim dtPateintimv As New DataTable
        Try
            Dim sBll As New Cylaza.Sysatro.CAS.Domain.SettingsBLL
            Dim sObj As New Cylaza.Sysatro.CAS.Core.HospitalSettingsDto
            sObj = sBll.GetHospitalSettings

            Dim _dtPtScannedPath As DataTable
            Dim _sbFile As New Cylaza.Sysatro.CAS.Domain.PatientFileBLL
            _dtPtScannedPath = _sbFile.GetScannedFilePath(hdnPatId.Value.Trim)
            ' A patient-specific row wins. The settings fallback below also covers a row that
            ' exists but has a blank FTP path.
            If _dtPtScannedPath.Rows.Count > 0 Then
                FtpImagePath = IIf(IsDBNull(_dtPtScannedPath.Rows(0)("SFC_FTPPATH")), "", _dtPtScannedPath.Rows(0)("SFC_FTPPATH"))
                FtpUserName = IIf(IsDBNull(_dtPtScannedPath.Rows(0)("SFC_FTPPATHUSNAME")), "", _dtPtScannedPath.Rows(0)("SFC_FTPPATHUSNAME"))
                FtpPassword = IIf(IsDBNull(_dtPtScannedPath.Rows(0)("SFC_FTPPATHPWD")), "", _dtPtScannedPath.Rows(0)("SFC_FTPPATHPWD"))
                WebImagePath = IIf(IsDBNull(_dtPtScannedPath.Rows(0)("SFC_HTTPPATH")), "", _dtPtScannedPath.Rows(0)("SFC_HTTPPATH"))
            Else
                FtpImagePath = sObj.FtpImagePath
                FtpUserName = sObj.FtpUserName
                FtpPassword = sObj.FtpPassword
                WebImagePath = sObj.WebImagePath
            End If
            If FtpImagePath = "" Then
                FtpImagePath = sObj.FtpImagePath
                FtpUserName = sObj.FtpUserName
                FtpPassword = sObj.FtpPassword
                WebImagePath = sObj.WebImagePath
            End If
            ' The folder setting is wrapped in slashes. "Docs" becomes "/Docs/", and a missing or
            ' empty setting becomes "/PatientDocs/".
            patientfolder = ConfigurationManager.AppSettings("PatientFileFolder")
            If IsNothing(patientfolder) Then
                patientfolder = "/PatientDocs/"
            ElseIf String.IsNullOrEmpty(patientfolder) Then
                patientfolder = "/PatientDocs/"
            Else
                patientfolder = "/" & patientfolder & "/"
            End If

            ' The result looks like "/PatientDocs/" + patient id + "/CRMTickets/". After the base
            ' path loses its trailing slash, links read base + that folder + file name.
            Dim patientfolder1 As String = patientfolder & hdnPatId.Value.Trim & ("/" & "CRMTickets" & "/")
            FtpImagePath = FtpImagePath.TrimEnd("/"c)
            WebImagePath = WebImagePath.TrimEnd("/"c)
            Dim Print_FilePath As String = WebImagePath & patientfolder1
            Dim _fileFetch As New DataTable
            _fileFetch = New Cylaza.Sysatro.CAS.Domain.CrmBLL().GetUploadedFiles(TicketSlNo)
            Dim newSb As New System.Text.StringBuilder()
            If _fileFetch.Rows.Count > 0 Then
                divAttchments.Style.Remove("display")

                For i As Integer = 0 To _fileFetch.Rows.Count - 1
                    Dim _modifydate As DateTime
                    newSb.AppendLine("        <div id='divAttachmnt' style='width: 91%;margin-left: 10px;'>")
                    If Not IsDBNull(_fileFetch.Rows(i)("CAC_FILETYPE")) Then
                        Dim files As String = ""
                        files = _fileFetch.Rows(i)("CAC_FILETYPE")
                        ' The extension is compared in lower case. Only "gif" is trimmed first. An
                        ' unlisted type gets no icon but still gets its link.
                        If files.Trim = "gif" Then
                            newSb.AppendLine(" <div style='float:left;'><img src='../img/gifs.png' style='height: 23px;' /></div>")
                        ElseIf files = "jpg" Or files = "jpeg" Then
                            newSb.AppendLine(" <div style='float:left;'><img src='../img/jpgs.png' style='height: 23px;' /></div>")
                        ElseIf files = "png" Then
                            newSb.AppendLine(" <div style='float:left;'><img src='../img/pngs.png' style='height: 23px;' /></div>")
                        ElseIf files = "doc" Or files = "docx" Then
                            newSb.AppendLine(" <div style='float:left;'><img src='../img/docs.png' style='height: 23px;' /></div>")
                        ElseIf files = "xls" Or files = "xlsx" Then
                            newSb.AppendLine(" <div style='float:left;'><img src='../img/excel.png' style='height: 23px;' /></div>")
                        ElseIf files = "pdf" Then
                            newSb.AppendLine(" <div style='float:left;'><img src='../img/pdfs.png' style='height: 23px;' /></div>")

                        End If

                    End If
                    If Not IsDBNull(_fileFetch.Rows(i)("CAC_FILENAME")) Then
                        Dim fullname As String
                        Dim fullnameArray As String()
                        Dim getfirstName As String
                        fullname = _fileFetch.Rows(i)("CAC_FILENAME")
                        fullnameArray = fullname.Split("_"c)
                        ' Stored names follow UploadImage's pattern of patient, name, timestamp
                        ' and file, joined by "_". Index 3 is therefore the original file name:
                        ' "P7_Name_stamp_report.pdf" shows "report.pdf".
                        getfirstName = fullnameArray(3)
                        newSb.AppendLine("<a href=" & Print_FilePath & _fileFetch.Rows(i)("CAC_FILENAME") & "> <div style='float:left;' class='divfilepath' data-url=" & Print_FilePath & _fileFetch.Rows(i)("CAC_FILENAME") & ">" & getfirstName & "</div></a>")

                    End If

                    If Not IsDBNull(_fileFetch.Rows(i)("CAD_EDDATE")) Then
                        ' Converts the date into _modifydate, but the raw column value is what
                        ' gets written to the page.
                        _genFun.ConvertToDate(_fileFetch.Rows(i)("CAD_EDDATE"), _modifydate, "dd/MM/yyyy hh:mm:ss")
                        newSb.AppendLine(" <div style='float:left;'>" & _fileFetch.Rows(i)("CAD_EDDATE") & "</div>")

                    End If
                    Dim Print_FilePath1 As String
                    Print_FilePath1 = Print_FilePath & IIf(IsDBNull(_fileFetch.Rows(i)("CAC_FILENAME")), "", _fileFetch.Rows(i)("CAC_FILENAME"))
                    ' The delete control carries the file name and the attachment serial
                    ' (CA_SLNO). DeleteImage takes both, to remove the FTP file and the database
                    ' row.
                    newSb.AppendLine(" <div title='Delete' style='float:left; cursor:pointer;' onclick='DeleteFile(this);' data-Virtualpath=" & IIf(IsDBNull(_fileFetch.Rows(i)("CAC_FILENAME")), "", _fileFetch.Rows(i)("CAC_FILENAME")) & " data-file=" & _fileFetch.Rows(i)("CAC_FILENAME") & " data-slno=" & _fileFetch.Rows(i)("CA_SLNO") & ">    <img src='../img/boxclose.png' height='20' /></div>")
                    newSb.AppendLine("        </div>")
                    newSb.AppendLine("<div style='height:5px;background-color:white;'></div>")

                Next
            End If
            ' Always reassigned, so an empty result clears any earlier list.
            divAtt.InnerHtml = newSb.ToString

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the attachment list after an upload. It then removes this patient's leftover files
    ''' from Temp, matching the "patientId_*" names that UploadImage writes there.
    ''' </summary>
    Protected Sub btnUpload_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpload.Click
        LoadAttachments()
        Dim updPath As String = Server.MapPath("Temp/")
        Dim filepaths As String() = Directory.GetFiles(updPath, hdnPatId.Value.Trim & "_*")
        Dim FilePath As String
        For Each FilePath In filepaths
            File.Delete(FilePath)
        Next
    End Sub

    ''' <summary>
    ''' Checks the posted file's extension against the list GetAllowedFileTypes put in ViewState,
    ''' which is only stored when that setting is non-blank. "loadTabs();" is registered first, so
    ''' it runs whatever the outcome.
    ''' </summary>
    Private Function ValidateImageData() As Boolean
        _genFun.RunScript(Me, "loadTabs();", False)
        If FupFname.HasFile Then
            Dim fname As String = FupFname.FileName
            Dim sFile As String = Me.ViewState("sFileTypes").ToString()
            Dim sFiles() As String = sFile.Split(","c)
            ' Compares the text after the last "." in upper case with each trimmed allowed type.
            ' "scan.Pdf" becomes "PDF".
            Dim sfiless = From type In sFiles
                Where type.Trim = fname.Substring(fname.LastIndexOf(".") + 1).ToUpper().Trim And type <> ""
                Select type
            ' With no match, FirstOrDefault returns Nothing, and in VB Nothing = "" is True, so a
            ' disallowed type is reported.
            If sfiless.FirstOrDefault = "" Then
                _genFun.RunScript(Me, "ShowError('Error','Uploaded file type is not allowed');", True)
                spfile.InnerText = ""
                Return False
            End If
        Else
            _genFun.RunScript(Me, "ShowError('Error','Please Select Any File');", True)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Receives a Base64 file from client script, writes it to Temp, uploads it by FTP into the
    ''' patient's CRMTickets folder and records it against the ticket. The returned dictionary holds
    ''' "value": the insert result on success, or "" on failure.
    ''' </summary>
    <WebMethod()> _
    Public Shared Function UploadImage(ByVal data As String, ByVal ext As String, ByVal filereal As String, ByVal ptno As String, ByVal ptname As String, ByVal TktSlNo As String) As Dictionary(Of String, String)
        Dim _genFun As New GenFunction()
        Dim imags As String = ""
        ' Decoding happens before the Try, so a malformed payload raises to the caller instead of
        ' returning value "".
        Dim bytes As Byte() = System.Convert.FromBase64String(data)
        Dim imageStream As New MemoryStream(bytes, 0, bytes.Length)
        imageStream.Write(bytes, 0, bytes.Length)
        Dim FtpImagePath As String = ""
        Dim FtpUserName As String = ""
        Dim FtpPassword As String = ""
        Dim patientfolder As String = ""

        Dim upl As New Dictionary(Of String, String)
        Try
            Dim sBll As New Cylaza.Sysatro.CAS.Domain.SettingsBLL
            Dim sObj As New Cylaza.Sysatro.CAS.Core.HospitalSettingsDto

            sObj = sBll.GetHospitalSettings
            Dim _dtPtScannedPath As DataTable
            Dim _objPtScannedPath As New Cylaza.Sysatro.CAS.Domain.PatientFileBLL
            ' FTP path and credentials are resolved the same way as in LoadAttachments: the
            ' patient row first, then hospital settings.
            _dtPtScannedPath = _objPtScannedPath.GetScannedFilePath(ptno)
            If _dtPtScannedPath.Rows.Count > 0 Then
                FtpImagePath = IIf(IsDBNull(_dtPtScannedPath.Rows(0)("SFC_FTPPATH")), "", _dtPtScannedPath.Rows(0)("SFC_FTPPATH"))
                FtpUserName = IIf(IsDBNull(_dtPtScannedPath.Rows(0)("SFC_FTPPATHUSNAME")), "", _dtPtScannedPath.Rows(0)("SFC_FTPPATHUSNAME"))
                FtpPassword = IIf(IsDBNull(_dtPtScannedPath.Rows(0)("SFC_FTPPATHPWD")), "", _dtPtScannedPath.Rows(0)("SFC_FTPPATHPWD"))
            Else
                FtpImagePath = sObj.FtpImagePath
                FtpUserName = sObj.FtpUserName
                FtpPassword = sObj.FtpPassword
            End If

            If FtpImagePath = "" Then
                FtpImagePath = sObj.FtpImagePath
                FtpUserName = sObj.FtpUserName
                FtpPassword = sObj.FtpPassword
            End If

            patientfolder = ConfigurationManager.AppSettings("PatientFileFolder")
            If IsNothing(patientfolder) Then
                patientfolder = "/PatientDocs/"
            ElseIf String.IsNullOrEmpty(patientfolder) Then
                patientfolder = "/PatientDocs/"
            Else
                patientfolder = "/" & patientfolder & "/"
            End If

            Dim patientfolder1 As String = patientfolder & ptno & ("/" & "CRMTickets" & "/")

            If ptname.Trim <> "" Then
                ' Spaces are removed from the name because it becomes part of the stored file
                ' name.
                ptname = ptname.Replace(" ", "")
            Else
                ptname = ""
            End If

            If filereal.Trim <> "" Then
                Dim realName As String = filereal.Trim
                Dim filenameArr As String() = realName.Split("\"c)
                ' The third "\"-separated part is taken: "a\b\report 1.pdf" gives "report1.pdf"
                ' once spaces are removed. A path with fewer than three parts throws, and the
                ' Catch returns value "".
                imags = filenameArr(2)

                If imags <> "" Then
                    imags = imags.Replace(" ", "")
                End If

            End If

            ' Every name piece must be a plain file name and the extension must be allowed.
            ' Otherwise nothing is written and "" is returned. Empty pieces pass IsPlainName.
            If Not IsPlainName(ptno) OrElse Not IsPlainName(ptname) OrElse Not IsPlainName(imags) OrElse Not IsPlainName(ext) OrElse Not IsAllowedFileType(ext) Then
                upl.Add("value", "")
                Return upl
            End If

            FtpImagePath = FtpImagePath.TrimEnd("/"c)
            ' The folder is created, or found to exist already, before any file is written. If
            ' this fails, control reaches the final Return with an empty dictionary.
            If FolderCreate(patientfolder1, FtpUserName, FtpPassword, FtpImagePath, patientfolder1) Then
                ' The name has the form patientId_name_ddMMyyyyhhmmss_file. LoadAttachments relies
                ' on the fourth "_" part, and btnUpload_Click on the "patientId_" prefix.
                Dim filename As String = ptno & ("_" & ptname & "_" & (Date.Now.ToString("ddMMyyyyhhmmss") & ("_" & imags & "")))
                If Not (imageStream Is Stream.Null) Or Not IsNothing(imageStream) Then
                    Dim filepath As String = HttpContext.Current.Server.MapPath("Temp/")
                    If Not (Directory.Exists(filepath)) Then
                        Directory.CreateDirectory(filepath)
                    End If
                    ' CreateNew throws if a file with this name already exists, for example from
                    ' two uploads of the same file in the same second. The Catch then returns
                    ' value "".
                    Dim fstream As New FileStream(filepath + filename & "." + ext, FileMode.CreateNew, FileAccess.ReadWrite)
                    fstream.Write(bytes, 0, bytes.Length)
                    fstream.Dispose()
                    Dim fullftppath As String = ""
                    fullftppath = FtpImagePath & "/" & patientfolder1 & "/" & filename & "." & ext

                    ' UploadFile reads the temp file from disk and deletes it after a successful
                    ' transfer.
                    If UploadFile(bytes, fullftppath, FtpUserName, FtpPassword, FtpImagePath, patientfolder1, filepath + filename & "." & ext) Then
                        Dim _attachment As New crmTicketAttachments
                        _attachment.CAC_FILENAME = filename & "." & ext
                        _attachment.CAC_FILETYPE = ext
                        _attachment.CT_SLNO = TktSlNo
                        Dim result As String
                        ' A blank insert result leaves the dictionary without a "value" key.
                        result = New Cylaza.Sysatro.CAS.Domain.CrmBLL().InsertAttachment(_attachment)
                        If TypeOf result Is String Then
                            If result.Trim <> "" Then
                                upl.Add("value", result)
                            End If
                        End If
                        Return upl
                    End If
                    upl.Add("value", "")
                    Return upl
                End If

            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            upl.Add("value", "")

            Return upl
        Finally
            ' Runs on every exit path, including the early returns, so the memory stream is always
            ' released.
            imageStream.Flush()
            imageStream.Dispose()
        End Try
        Return upl
    End Function
    ''' <summary>
    ''' Rejects names containing characters invalid in file names (path separators included) and the
    ''' names "." and "..". Null or empty counts as plain, so optional pieces such as a blank
    ''' patient name pass.
    ''' </summary>
    Private Shared Function IsPlainName(ByVal name As String) As Boolean
        If String.IsNullOrEmpty(name) Then Return True
        If name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then Return False
        If name.Trim = "." OrElse name.Trim = ".." Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Reads the setting on each call. A blank setting allows any extension. Matching is
    ''' case-insensitive and ignores spaces: "pdf, JPG" allows "jpg" and "PDF".
    ''' </summary>
    Private Shared Function IsAllowedFileType(ByVal ext As String) As Boolean
        Dim allowedTypes As String = New AppsettingsBLL().GetDocumentFileTypes()
        If String.IsNullOrEmpty(allowedTypes) OrElse allowedTypes.Trim = "" Then Return True
        Dim extUpper As String = If(ext, "").Trim.ToUpper()
        Return allowedTypes.ToUpper().Split(","c).Any(Function(t) t.Trim <> "" AndAlso t.Trim = extUpper)
    End Function
    ''' <summary>
    ''' Issues an FTP MKD for the folder. A 550 reply (ActionNotTakenFileUnavailable) is treated as
    ''' success because it is what comes back when the folder already exists. Any other WebException
    ''' is logged and returns False.
    ''' </summary>
    Private Shared Function FolderCreate(ByVal folder_name As String, ByVal userName As String, ByVal pass As String, ByVal ftpPath As String, ByVal patientfolder As String) As Boolean
        Try
            Dim mkdRequest As FtpWebRequest = FtpWebRequest.Create(ftpPath & "/" & folder_name)
            mkdRequest.Credentials = New NetworkCredential(userName, pass)
            mkdRequest.Method = WebRequestMethods.Ftp.MakeDirectory
            mkdRequest.KeepAlive = False
            Dim mkdResponse As FtpWebResponse = mkdRequest.GetResponse()
            mkdResponse.Close()
        Catch ex As System.Net.WebException
            Dim errResponse As FtpWebResponse = ex.Response
            If errResponse IsNot Nothing AndAlso errResponse.StatusCode = FtpStatusCode.ActionNotTakenFileUnavailable Then
                Return True
            Else
                ' The error response is closed only on the failure path. The 550 path returns
                ' without closing it.
                If errResponse IsNot Nothing Then errResponse.Close()
                Dim _genFun As New GenFunction
                _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
                Return False
            End If

        End Try
        Return True
    End Function
    ''' <summary>
    ''' Sends a local file to the given FTP URL in binary passive mode. The bytes come from reading
    ''' the file at the filename argument, not from SourceFile. The local file is deleted only after
    ''' the server acknowledges the upload.
    ''' </summary>
    Private Shared Function UploadFile( _
                ByVal SourceFile As Byte(), _
                ByVal FtpFileName As String, _
                ByVal ftpUserName As String, _
                ByVal ftpPassword As String, _
                Optional ByVal ftppath As String = "", _
                Optional ByVal filefolder As String = "", _
                Optional ByVal filename As String = "" _
                    ) As Boolean
        Try
            ''Create the request to copy the file.
            Dim ftpRequest As System.Net.FtpWebRequest = System.Net.FtpWebRequest.Create(FtpFileName)
            ftpRequest.Method = Net.WebRequestMethods.Ftp.UploadFile
            ftpRequest.Credentials = New Net.NetworkCredential(ftpUserName, ftpPassword)
            ftpRequest.UsePassive = True
            ftpRequest.UseBinary = True
            ftpRequest.KeepAlive = False
            Dim data() As Byte
            ' The whole file is read into memory so that ContentLength can be set before the
            ' request stream is opened.
            Using fs As New FileStream(filename, FileMode.Open)
                ReDim data(CInt(fs.Length) - 1)
                fs.Read(data, 0, fs.Length)
                fs.Flush()
                fs.Close()
                fs.Dispose()
            End Using
            ftpRequest.ContentLength = data.Length
            Using requestStream As Stream = ftpRequest.GetRequestStream()
                requestStream.Write(data, 0, data.Length)
            End Using
            Dim uploadResponse As FtpWebResponse = ftpRequest.GetResponse()
            uploadResponse.Close()
            ' Deletion happens only after GetResponse succeeds, so a failed transfer leaves the
            ' temp file for btnUpload_Click to clear.
            If (New FileInfo(filename).Exists) = True Then
                File.Delete(filename)
            End If
            Return True
        Catch ex As System.Net.WebException
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            ' The exception is logged here and rethrown. UploadImage's Catch turns it into value
            ' "".
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Deletes an attachment from FTP and then its database row. If the FTP server reports the file
    ''' as unavailable, the row is still deleted and "Success" is returned. Any other WebException
    ''' returns "".
    ''' </summary>
    <WebMethod()>
    Public Shared Function DeleteImage(imageName As String, ptno As String, vpath As String, attslno As String) As String
        Dim _genFun As New GenFunction()
        Dim FtpImagePath As String = ""
        Dim FtpUserName As String = ""
        Dim FtpPassword As String = ""
        Dim patientfolder As String = ""
        Try
            Dim sBll As New Cylaza.Sysatro.CAS.Domain.SettingsBLL
            Dim sObj As New Cylaza.Sysatro.CAS.Core.HospitalSettingsDto
            sObj = sBll.GetHospitalSettings
            Dim _dtPtScannedPath As DataTable
            Dim _objPtScannedPath As New Cylaza.Sysatro.CAS.Domain.PatientFileBLL
            _dtPtScannedPath = _objPtScannedPath.GetScannedFilePath(ptno)
            If _dtPtScannedPath.Rows.Count > 0 Then
                FtpImagePath = IIf(IsDBNull(_dtPtScannedPath.Rows(0)("SFC_FTPPATH")), "", _dtPtScannedPath.Rows(0)("SFC_FTPPATH"))
                FtpUserName = IIf(IsDBNull(_dtPtScannedPath.Rows(0)("SFC_FTPPATHUSNAME")), "", _dtPtScannedPath.Rows(0)("SFC_FTPPATHUSNAME"))
                FtpPassword = IIf(IsDBNull(_dtPtScannedPath.Rows(0)("SFC_FTPPATHPWD")), "", _dtPtScannedPath.Rows(0)("SFC_FTPPATHPWD"))
            Else
                FtpImagePath = sObj.FtpImagePath
                FtpUserName = sObj.FtpUserName
                FtpPassword = sObj.FtpPassword
            End If
            If FtpImagePath = "" Then
                FtpImagePath = sObj.FtpImagePath
                FtpUserName = sObj.FtpUserName
                FtpPassword = sObj.FtpPassword
            End If
            patientfolder = ConfigurationManager.AppSettings("PatientFileFolder")
            If IsNothing(patientfolder) Then
                patientfolder = "/PatientDocs/"
            ElseIf String.IsNullOrEmpty(patientfolder) Then
                patientfolder = "/PatientDocs/"
            Else
                patientfolder = "/" & patientfolder & "/"
            End If
            ' Both names are checked before being joined into the FTP path, so a path fragment
            ' cannot move outside the patient folder.
            If Not IsPlainName(ptno) OrElse Not IsPlainName(imageName) Then
                Return ""
            End If
            Dim patientfolder1 As String = patientfolder & ptno & ("/" & "CRMTickets" & "/")
            FtpImagePath = FtpImagePath.TrimEnd("/"c)
            ' Unlike in UploadImage, the folder already begins with "/", so the base path and
            ' folder are joined directly.
            Dim _fullPTH As String = FtpImagePath & patientfolder1 & imageName
            Dim ftpRequest As FtpWebRequest = FtpWebRequest.Create(_fullPTH)
            ftpRequest.Credentials = New NetworkCredential(FtpUserName, FtpPassword)
            ftpRequest.Method = WebRequestMethods.Ftp.DeleteFile
            ftpRequest.KeepAlive = False
            Dim ftpResponse As FtpWebResponse = ftpRequest.GetResponse()
            Dim cancelstatus As Integer
            ' The row is removed only after the FTP delete has answered. The returned status is
            ' not checked, and "Success" is returned after the normal path.
            cancelstatus = New Cylaza.Sysatro.CAS.Domain.CrmBLL().DeleteImage(attslno, imageName)
            ftpResponse.Close()
        Catch ex As WebException
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Dim errResponse As FtpWebResponse = ex.Response
            ' A file already missing on the server still has its record removed, so the list and
            ' the server stay in step.
            If errResponse IsNot Nothing AndAlso errResponse.StatusCode = FtpStatusCode.ActionNotTakenFileUnavailable Then
                Call New Cylaza.Sysatro.CAS.Domain.CrmBLL().DeleteImage(attslno, imageName)
                Return "Success"
            ElseIf errResponse IsNot Nothing Then
                errResponse.Close()
            End If
            Return ""
        Finally
        End Try
        Return "Success"
    End Function
    ''' <summary>
    ''' Reloads departments from the group details row's SG_CODE, then natures and agents for the
    ''' selected group. A change of group therefore clears any earlier department, nature and agent
    ''' choices.
    ''' </summary>
    Protected Sub ddlGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlGroup.SelectedIndexChanged
        Dim _Details As DataTable
        _Details = _crmBll.GetGroupDetails(CInt(ddlGroup.SelectedValue))
        If Not IsNothing(_Details) And _Details.Rows.Count > 0 Then
            FillDepartments(_Details.Rows(0)("SG_CODE"))
        End If
        FillNatureOfIssue(ddlGroup.SelectedValue)
        FillAgents(ddlGroup.SelectedValue)
    End Sub
    ''' <summary>
    ''' Saves the editor text as a new note, or as an edit when hdnNoteId is non-zero. On success
    ''' the list is rebuilt and the editor is reset to new-note mode.
    ''' </summary>
    Protected Sub btSave_Click(sender As Object, e As EventArgs) Handles btSave.Click
        Try
            Dim ticketNote As New CrmTicketNotes
            If (txtNotes.Text) = "" Then
                _genFun.RunScript(Me, "ShowError('Warning','Please enter notes ')", False)
                txtNotes.Focus()
                Exit Sub
            End If
            ' hdnNoteId is set in the page when a note is opened for editing. CInt fails on a
            ' non-numeric value, which the Catch logs.
            ticketNote.NotesID = CInt(hdnNoteId.Value)
            If ticketNote.NotesID <> 0 Then
                Dim usermenudetails As DataTable = New MenuBLL().GetUserMenuData(Session("HoCode"), Session("UserCode"), Session("UserName"), "CM", "E", "")
                Dim _dtNote As DataTable = _crmBll.GetTicketNotes(TicketSlNo, ticketNote.NotesID)
                ' An edit is refused unless the user may edit everyone's notes, or may edit their
                ' own and the note exists and its US_CODE is the session user.
                If usermenudetails.Select("CMENU_UNIQUEID='ALLOW_EDIT_EVERYONES_NOTES'").Count() = 0 AndAlso (usermenudetails.Select("CMENU_UNIQUEID='ALLOW_EDIT_THEIR_OWN_NOTES'").Count() = 0 OrElse _dtNote.Rows.Count = 0 OrElse _dtNote.Rows(0)("US_CODE") <> Session("UserCode")) Then
                    _genFun.RunScript(Me, "ShowError('Error','There is an Error')", False)
                    Exit Sub
                End If
            End If
            ticketNote.TicketSlNo = TicketSlNo
            ticketNote.TicketNotes = txtNotes.Text
            ticketNote.UserCode = Session("UserCode")
            ticketNote.IsCancelled = "N"c
            Dim result As New Object()
            result = New Cylaza.Sysatro.CAS.Domain.CrmBLL().SaveTicketNotes(ticketNote)
            If TypeOf result Is Boolean Then
                If CBool(result) Then
                    _genFun.RunScript(Me, "ShowError('Info','Data Saved Successfully')", False)
                    ' Reloaded before the editor is cleared so the saved text appears at once.
                    LoadTicketNotes()
                    txtNotes.Text = String.Empty
                    hdnNoteId.Value = 0
                Else
                    _genFun.RunScript(Me, "ShowError('Error','There is an Error')", False)
                End If
            End If

        Catch ex As Exception
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub
    ''' <summary>
    ''' Saves the selections and then reloads the ticket, so labels and dropdowns show what was
    ''' stored. btnUpdate2 does the same.
    ''' </summary>
    Protected Sub btnUpdate1_ServerClick(sender As Object, e As EventArgs) Handles btnUpdate1.ServerClick
        UpdateTicketStatus()
        LoadTicketInformation(TicketSlNo)
    End Sub
    Protected Sub btnUpdate2_ServerClick(sender As Object, e As EventArgs) Handles btnUpdate2.ServerClick
        UpdateTicketStatus()
        LoadTicketInformation(TicketSlNo)
    End Sub
    Protected Sub btnLoadNotes_ServerClick(sender As Object, e As EventArgs) Handles btnLoadNotes.ServerClick
        LoadTicketNotes()
    End Sub
    ''' <summary>
    ''' Closing is left entirely to client script.
    ''' </summary>
    Protected Sub btnBack_Click(sender As Object, e As ImageClickEventArgs) Handles btnBack.Click
        _genFun.RunScript(Me, "CloseTicket();", True)
    End Sub
    ''' <summary>
    ''' Marks the ticket cancelled with the user and the current time. On success all editing
    ''' controls are locked for this response.
    ''' </summary>
    Protected Sub btnTicketCancel_Click(sender As Object, e As EventArgs) Handles btnTicketCancel.Click
        Try
            Dim cancelTicket As New CrmTickets
            cancelTicket.CT_SLNO = TicketSlNo
            cancelTicket.TSC_CANCEL = "Y"
            cancelTicket.TSC_CANCELLUSCODE = Session("UserCode")
            cancelTicket.TSD_CANELDATE = DateTime.Now

            Dim result As New Object()
            result = New Cylaza.Sysatro.CAS.Domain.CrmBLL().CancelTicket(cancelTicket)
            If TypeOf result Is Boolean Then
                If CBool(result) Then
                    InitializeControls()
                    _genFun.RunScript(Me, "ShowError('Info','Ticket Cancelled Successfully')", False)
                Else

                    _genFun.RunScript(Me, "ShowError('Error','There is an Error')", False)
                End If
            End If


        Catch ex As Exception
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub
    ''' <summary>
    ''' Moves to the next existing ticket after the current one. It steps through serials until
    ''' details are found or the hospital's last serial is reached. If the current serial is already
    ''' at or past the last, the same ticket is reloaded.
    ''' </summary>
    Protected Sub btnNext_Click(sender As Object, e As ImageClickEventArgs) Handles btnNext.Click
        Try
            nxtTktSlNo = _newTktSlNo
            Dim lastTktSlNo As String = _crmBll.GetLastTicketSlno(Session("HoCode"))
            ' This is a string comparison. It orders serials correctly because they have equal
            ' length and zero padding: "XY00000040" < "XY00000045".
            Do While nxtTktSlNo < lastTktSlNo
                nxtTktSlNo = GetNextTicketSlno(nxtTktSlNo)
                Dim dtTicketdetails As DataTable
                dtTicketdetails = _crmBll.GetTicketDetails("", nxtTktSlNo, "")

                If dtTicketdetails.Rows.Count > 0 Then
                    Exit Do
                End If
            Loop
            TicketSlNo = nxtTktSlNo
            LoadTicketInformation(nxtTktSlNo)
        Catch ex As Exception
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of btnNext_Click. It steps backward until an existing ticket is found or the first
    ''' serial for the session hospital is reached.
    ''' </summary>
    Protected Sub btnPrevious_Click(sender As Object, e As ImageClickEventArgs) Handles btnPrevious.Click
        Try
            prevTktSlNo = _newTktSlNo
            Dim firstTktSlNo As String = _crmBll.GetFirstTicketSlno(Session("HoCode"))
            Do While prevTktSlNo > firstTktSlNo

                prevTktSlNo = GetPreviousTicketSlno(prevTktSlNo)
                Dim dtTicketdetails As DataTable
                dtTicketdetails = _crmBll.GetTicketDetails("", prevTktSlNo, "")

                If dtTicketdetails.Rows.Count > 0 Then
                    Exit Do
                End If
            Loop
            TicketSlNo = prevTktSlNo
            LoadTicketInformation(prevTktSlNo)
        Catch ex As Exception
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Only reveals the cancel confirmation panel and calls the client script. The ticket is
    ''' actually cancelled in btnTicketCancel_Click.
    ''' </summary>
    Protected Sub btnCancel_ServerClick(sender As Object, e As EventArgs) Handles btnCancel.ServerClick
        divCancelTickets.Visible = True
        _genFun.RunScript(Me, "SetCancelTicket();", True)
    End Sub
End Class
