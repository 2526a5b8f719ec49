Imports Cylaza.Sysatro.CAS.Core

Namespace Cylaza.Sysatro.CAS.Domain

    Public Class CrmBLL

        Public Function GetSubGroups() As DataTable
            ' Every subgroup with its status and department code, sorted by description.
            Return GetTable("select sg_code, sgc_desc, sgc_status, gr_code from crm_subgroup order by sgc_desc")
        End Function

        Public Function GetGroupDetails(ByVal groupCode As Integer) As DataTable
            ' The one subgroup row whose sg_code matches; an unknown code gives an empty table.
            Return GetTable("select sg_code, sgc_desc, sgc_status, gr_code from crm_subgroup where sg_code = @sg", "@sg", groupCode)
        End Function

        ''' <summary>Every department, of all groups.</summary>
        Public Function GetGroups() As DataTable
            Return GetTable("select gr_code, grc_desc from crm_department order by grc_desc")
        End Function

        ''' <summary>The departments of one group, by the group's code (SG_CODE).</summary>
        Public Function GetDepartmentsByGroupId(ByVal groupCode As Integer) As DataTable
            Return GetTable("select gr_code, grc_desc from crm_department where sg_code = @sg order by grc_desc", "@sg", groupCode)
        End Function

        Public Function GetCrmNatureOfIssueByGroupCode(ByVal groupCode As Integer) As DataTable
            ' The issue natures offered for a group, keyed by pfop_slno, the value that
            ' UpdateTicketStaus stores on the ticket.
            Return GetTable("select pfop_slno, pfc_option from crm_nature where sg_code = @sg order by pfc_option", "@sg", groupCode)
        End Function

        Public Function GetCrmAgents(ByVal groupCode As Integer) As DataTable
            ' Only users listed in crm_agent for the group appear, sorted by name. The inner join
            ' drops an agent that has no users row.
            Return GetTable("select u.us_code, u.usc_name from crm_agent a join users u on u.us_code = a.us_code where a.sg_code = @sg order by u.usc_name", "@sg", groupCode)
        End Function

        Public Function GetPriority() As DataTable
            Return GetTable("select cp_code, cpc_priority from crm_priority order by cp_code")
        End Function

        Public Function GetCrmStatus() As DataTable
            Return GetTable("select tsc_id, tsc_status from crm_status order by tsc_id")
        End Function

        Public Function GetTicketDetails(ByVal hoCode As String, ByVal ticketSlNo As String, ByVal ptNo As String) As DataTable
            ' The ticket row plus the text of each coded field. The left joins keep the ticket
            ' when a code is NULL or unmatched, with that text column NULL. Only the ticket number
            ' filters the row.
            Return GetTable("select t.*, d.doc_name, ag.usc_name as agentname, ag.usc_email as agentemail, h.mhc_desc, dp.grc_desc, sg.sgc_desc, n.pfc_option, s.tsc_status, p.cpc_priority, r.crc_desc " &
                            "from crm_ticket t left join doctor d on d.doc_code = t.doc_code left join users ag on ag.us_code = t.ctc_agentuscode " &
                            "left join hospital h on h.mh_code = t.mh_code left join crm_department dp on dp.gr_code = t.gr_code " &
                            "left join crm_subgroup sg on sg.sg_code = t.sg_code left join crm_nature n on n.pfop_slno = t.pfop_slno " &
                            "left join crm_status s on s.tsc_id = t.tsc_id left join crm_priority p on p.cp_code = t.cp_code " &
                            "left join crm_request_type r on r.cr_code = t.cr_code where t.ct_slno = @slno", "@slno", ticketSlNo)
        End Function

        ''' <summary>The highest and the lowest ticket number of the hospital (its code leads the number): Next and Previous stop there.</summary>
        Public Function GetLastTicketSlno(ByVal hoCode As String) As String
            ' The hospital code plus "%" makes a LIKE prefix match, and max compares text, so
            ' leading zeros count: of KH00000011 and KH10000008 the last is KH10000008. With no
            ' match, max gives NULL, Scalar returns DBNull.Value, and ToString turns it into "".
            Return Scalar("select max(ct_slno) from crm_ticket where ct_slno like @ho", "@ho", hoCode & "%").ToString()
        End Function

        Public Function GetFirstTicketSlno(ByVal hoCode As String) As String
            ' The same prefix match with min: the first ticket is the lowest text, and the result
            ' is "" when the hospital has no tickets.
            Return Scalar("select min(ct_slno) from crm_ticket where ct_slno like @ho", "@ho", hoCode & "%").ToString()
        End Function

        ''' <summary>Assigns an unassigned ticket to the agent; False when it has an agent already.</summary>
        Public Function PickupTicket(ByVal ticket As CrmTickets) As Boolean
            ' The "is null" condition makes the pickup one conditional update. Of two agents
            ' picking the same ticket, only the first changes a row; the second gets 0 rows and
            ' False.
            Return Execute("update crm_ticket set ctc_agentuscode = @agent where ct_slno = @slno and ctc_agentuscode is null",
                           "@agent", ticket.AgentUserCode, "@slno", ticket.CT_SLNO) > 0
        End Function

        Public Function UpdateTicketStaus(ByVal ticket As CrmTickets) As Boolean
            ' Overwrites every listed field and stamps tsd_updatedate. The result is True only
            ' when a ticket with that number exists.
            Return Execute("update crm_ticket set mh_code = @mh, cp_code = @cp, gr_code = @gr, pfop_slno = @pfop, sg_code = @sg, tsc_id = @tsc, " &
                           "ctc_agentuscode = @agent, us_code = @us, tsd_updatedate = now() where ct_slno = @slno",
                           "@mh", ticket.MH_CODE, "@cp", ticket.CP_CODE, "@gr", ticket.GR_CODE,
                           "@pfop", If(ticket.PFOP_SLNO = 0, Nothing, CObj(ticket.PFOP_SLNO)), "@sg", ticket.SG_CODE, "@tsc", ticket.TSC_ID,
                           "@agent", If(ticket.AgentUserCode = "", Nothing, ticket.AgentUserCode), "@us", ticket.US_CODE, "@slno", ticket.CT_SLNO) > 0
        End Function

        Public Function CancelTicket(ByVal ticket As CrmTickets) As Boolean
            ' Writes the cancel flag, the user and the date exactly as the caller sets them; the
            ' database clock is not used.
            Return Execute("update crm_ticket set tsc_cancel = @cancel, tsc_canceluscode = @us, tsd_canceldate = @date where ct_slno = @slno",
                           "@cancel", ticket.TSC_CANCEL, "@us", ticket.TSC_CANCELLUSCODE, "@date", ticket.TSD_CANELDATE, "@slno", ticket.CT_SLNO) > 0
        End Function

        ''' <summary>The ticket's notes that are not cancelled; with a note number other than 0, only that note.</summary>
        Public Function GetTicketNotes(ByVal ticketSlNo As String, ByVal noteSlNo As Integer) As DataTable
            ' When @nid is 0 the second condition passes for every note, so all live notes come
            ' back. They are ordered by post time, with the note number breaking ties. The left
            ' join keeps a note whose user is missing, with a NULL name.
            Return GetTable("select n.cn_nid, n.cnc_notes, n.us_code, u.usc_name, n.cnd_posteddate from crm_ticket_notes n left join users u on u.us_code = n.us_code " &
                            "where n.ct_slno = @slno and n.cnc_cancel = 'N' and (@nid = 0 or n.cn_nid = @nid) order by n.cnd_posteddate, n.cn_nid",
                            "@slno", ticketSlNo, "@nid", noteSlNo)
        End Function

        ''' <summary>Adds the note when NotesID is 0, else updates that note's text.</summary>
        Public Function SaveTicketNotes(ByVal note As CrmTicketNotes) As Boolean
            If note.NotesID = 0 Then
                ' The database assigns the note's number, and the cancel flag goes in as its
                ' one-character text.
                Return Execute("insert into crm_ticket_notes (ct_slno, cnc_notes, us_code, cnc_cancel) values (@slno, @notes, @us, @cancel)",
                               "@slno", note.TicketSlNo, "@notes", note.TicketNotes, "@us", note.UserCode, "@cancel", CStr(note.IsCancelled)) > 0
            End If
            ' The ticket must match as well as the note number, so a number from another ticket
            ' changes nothing and returns False. Only the text changes; the author stays the same.
            Return Execute("update crm_ticket_notes set cnc_notes = @notes where cn_nid = @nid and ct_slno = @slno",
                           "@notes", note.TicketNotes, "@nid", note.NotesID, "@slno", note.TicketSlNo) > 0
        End Function

        Public Function CancelTicketNotes(ByVal note As CrmTicketNotes) As Boolean
            ' Marks the note rather than deleting it: the row keeps the flag and the cancelling
            ' user, and GetTicketNotes stops listing it once the flag is not 'N'.
            Return Execute("update crm_ticket_notes set cnc_cancel = @cancel, cnc_canceluscode = @us where cn_nid = @nid and ct_slno = @slno",
                           "@cancel", CStr(note.IsCancelled), "@us", note.UserCode, "@nid", note.NotesID, "@slno", note.TicketSlNo) > 0
        End Function

        Public Function GetUploadedFiles(ByVal ticketSlNo As String) As DataTable
            ' Attachments in the order of their numbers.
            Return GetTable("select ca_slno, cac_filename, cac_filetype, cad_eddate from crm_ticket_attachment where ct_slno = @slno order by ca_slno", "@slno", ticketSlNo)
        End Function

        ''' <summary>Records an uploaded file; returns the new attachment's number.</summary>
        Public Function InsertAttachment(ByVal attachment As crmTicketAttachments) As String
            ' The returning clause makes the insert yield the new ca_slno as a scalar in the same
            ' statement, and CStr hands it back as text.
            Return CStr(Scalar("insert into crm_ticket_attachment (ct_slno, cac_filename, cac_filetype) values (@slno, @name, @type) returning ca_slno",
                               "@slno", attachment.CT_SLNO, "@name", attachment.CAC_FILENAME, "@type", attachment.CAC_FILETYPE))
        End Function

        Public Function DeleteImage(ByVal attachmentSlNo As String, ByVal fileName As String) As Integer
            ' Both the number and the file name must match, so a wrong name deletes 0 rows. CInt
            ' throws on a number that is not numeric. The result is the count of rows deleted.
            Return Execute("delete from crm_ticket_attachment where ca_slno = @slno and cac_filename = @name", "@slno", CInt(attachmentSlNo), "@name", fileName)
        End Function

    End Class

End Namespace
