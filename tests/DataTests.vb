Imports Cylaza.Sysatro.CAS.Core
Imports Cylaza.Sysatro.CAS.Domain

''' <summary>The data layer's rules that the jobs rest on, against the CRM database.</summary>
Public Class DataTests
    ''' <summary>
    ''' One CrmBLL serves every test in the class; it keeps no state of its own between calls.
    ''' </summary>
    Private ReadOnly crm As New CrmBLL()

    <Fact>
    Public Sub PickupAssignsOnlyTheGivenUnassignedTicket()
        ' count(*) yields a bigint, read here as Long, so it matches the type of the later count.
        Dim unassigned As Long = Site.Scalar("select count(*) from crm_ticket where ctc_agentuscode is null")
        Assert.True(crm.PickupTicket(New CrmTickets With {.CT_SLNO = "KH10000002", .AgentUserCode = "AGENT2"}))
        Assert.Equal("AGENT2", Site.Scalar("select ctc_agentuscode from crm_ticket where ct_slno = 'KH10000002'"))
        ' Exactly one fewer unassigned ticket shows that the update touched only KH10000002.
        Assert.Equal(unassigned - 1, Site.Scalar("select count(*) from crm_ticket where ctc_agentuscode is null"))
        ' The ticket now has AGENT2, so a second pickup finds no row with a NULL agent and returns
        ' False, leaving AGENT2 in place.
        Assert.False(crm.PickupTicket(New CrmTickets With {.CT_SLNO = "KH10000002", .AgentUserCode = "ADMIN"}))
    End Sub

    <Fact>
    Public Sub UpdateLeavesNoNatureAndNoAgentEmpty()
        Assert.True(crm.UpdateTicketStaus(New CrmTickets With {.CT_SLNO = "KH10000006", .MH_CODE = "KH", .CP_CODE = 1, .GR_CODE = 22,
            .PFOP_SLNO = 0, .SG_CODE = 2, .TSC_ID = 3, .US_CODE = "ADMIN", .AgentUserCode = ""}))
        ' concat prints NULL as nothing, so the empty slots between bars show that nature 0 and
        ' agent "" were stored as NULL.
        Assert.Equal("KH|1|22||2|3||ADMIN", Site.Scalar("select concat(mh_code, '|', cp_code, '|', gr_code, '|', pfop_slno, '|', sg_code, '|', tsc_id, '|', ctc_agentuscode, '|', us_code) from crm_ticket where ct_slno = 'KH10000006'"))
    End Sub

    <Fact>
    Public Sub NotesAreAddedUpdatedByNumberListedAndCancelled()
        Dim note As New CrmTicketNotes With {.NotesID = 0, .TicketSlNo = "KH10000008", .TicketNotes = "First", .UserCode = "ADMIN", .IsCancelled = "N"c}
        ' NotesID 0 inserts. The next Save, still with NotesID 0, adds a second note instead of
        ' changing the first.
        Assert.True(crm.SaveTicketNotes(note))
        note.TicketNotes = "Second"
        Assert.True(crm.SaveTicketNotes(note))
        Dim notes As DataTable = crm.GetTicketNotes("KH10000008", 0)
        Assert.Equal({"First", "Second"}, notes.Rows.Cast(Of DataRow)().Select(Function(r) r("CNC_NOTES").ToString()).ToArray())
        ' Row 0 is the earliest note, so giving its number to NotesID turns the next Save into an
        ' update of "First".
        note.NotesID = notes.Rows(0)("CN_NID")
        note.TicketNotes = "First, corrected"
        Assert.True(crm.SaveTicketNotes(note))
        ' A nonzero note number narrows the list to that single note.
        Dim one As DataTable = crm.GetTicketNotes("KH10000008", note.NotesID)
        Assert.Equal("First, corrected", one.Rows.Cast(Of DataRow).Single()("CNC_NOTES"))
        ' The author's name comes from the users join.
        Assert.Equal("Asha Menon", one.Rows(0)("USC_NAME"))
        note.IsCancelled = "Y"c
        Assert.True(crm.CancelTicketNotes(note))
        ' Cancelling the first note leaves only "Second" in the list.
        Assert.Equal({"Second"}, crm.GetTicketNotes("KH10000008", 0).Rows.Cast(Of DataRow)().Select(Function(r) r("CNC_NOTES").ToString()).ToArray())
    End Sub

    <Fact>
    Public Sub AnAttachmentListsUnderItsNumberUntilDeleted()
        Dim number As String = crm.InsertAttachment(New crmTicketAttachments With {.CT_SLNO = "KH10000003", .CAC_FILENAME = "P1001_RaviKumar_01122026101500_bill.pdf.pdf", .CAC_FILETYPE = "pdf"})
        Dim files As DataTable = crm.GetUploadedFiles("KH10000003")
        Assert.Equal(number, files.Rows.Cast(Of DataRow).Single()("CA_SLNO").ToString())
        ' The right number with another file name deletes nothing.
        Assert.Equal(0, crm.DeleteImage(number, "another.pdf"))
        Assert.Equal(1, crm.DeleteImage(number, "P1001_RaviKumar_01122026101500_bill.pdf.pdf"))
        Assert.Equal(0, crm.GetUploadedFiles("KH10000003").Rows.Count)
    End Sub

End Class
