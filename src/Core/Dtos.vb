Namespace Cylaza.Sysatro.CAS.Core

    ''' <summary>
    ''' A hospital as HospitalBLL.Retrieve builds it. CentralHospital is True only when the hospital
    ''' row's central flag is exactly "Y".
    ''' </summary>
    Public Class HospitalDto
        Public Property HospitalCode As String
        Public Property HospitalName As String
        Public Property CentralHospital As Boolean
    End Class

    ''' <summary>
    ''' File-store settings filled by SettingsBLL.GetHospitalSettings. Each one starts as "", so a
    ''' key that app_settings lacks gives an empty string rather than Nothing.
    ''' </summary>
    Public Class HospitalSettingsDto
        Public Property FtpImagePath As String = ""
        Public Property FtpUserName As String = ""
        Public Property FtpPassword As String = ""
        Public Property WebImagePath As String = ""
    End Class

    Public Class Criteria
    End Class

    ''' <summary>
    ''' The ticket fields that CrmBLL writes. Each write method reads only its own subset:
    ''' PickupTicket reads just CT_SLNO and AgentUserCode, and CancelTicket reads just the cancel
    ''' fields and CT_SLNO.
    ''' </summary>
    Public Class CrmTickets
        Public Property CT_SLNO As String
        Public Property MH_CODE As String
        Public Property CP_CODE As Integer
        Public Property GR_CODE As Integer
        Public Property PFOP_SLNO As Integer
        Public Property SG_CODE As Integer
        Public Property TSC_ID As Integer
        Public Property US_CODE As String
        Public Property AgentUserCode As String
        Public Property TSC_CANCEL As String
        Public Property TSC_CANCELLUSCODE As String
        Public Property TSD_CANELDATE As DateTime
    End Class

    Public Class CrmTicketNotes
        ''' <summary>
        ''' With 0, CrmBLL.SaveTicketNotes inserts a new note; any other value names the note to
        ''' update.
        ''' </summary>
        Public Property NotesID As Integer
        Public Property TicketSlNo As String
        Public Property TicketNotes As String
        Public Property UserCode As String
        ''' <summary>
        ''' Sent as its one-character text into cnc_cancel; GetTicketNotes lists a note only while
        ''' this is "N".
        ''' </summary>
        Public Property IsCancelled As Char
    End Class

    Public Class crmTicketAttachments
        Public Property CT_SLNO As String
        Public Property CAC_FILENAME As String
        Public Property CAC_FILETYPE As String
    End Class

End Namespace
