Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>Notes edited and deleted through the page methods, and files attached through the FTP store.</summary>
Public Class NoteAndFileTests

    <Fact>
    Public Sub NotesAreEditedAndDeletedThroughThePageMethods()
        Dim site As New Site("ADMIN")
        site.Open("KH10000003")
        ' KH10000003 holds two notes, and the lowest and highest numbers tell them apart.
        Dim first As Integer = Site.Scalar("select min(cn_nid) from crm_ticket_notes where ct_slno = 'KH10000003'")
        Dim second As Integer = Site.Scalar("select max(cn_nid) from crm_ticket_notes where ct_slno = 'KH10000003'")
        ' The page method answers inside a "d" wrapper, with the note text and its number as a
        ' string.
        Assert.Equal("{""d"":{""Notes"":""Insurer asked for the discharge summary."",""NoteSlno"":""" & second & """}}",
                     site.PageMethod("EditTicketNotes", "{""TktSlNo"":""KH10000003"",""NoteSlNo"":" & second & "}"))
        ' Posting the note number in hdnNoteId makes Save update that note; the count of 2 below
        ' shows nothing was added.
        site.Click("btSave", New Dictionary(Of String, String) From {{"txtNotes", "Discharge summary sent."}, {"hdnNoteId", second.ToString()}})
        Assert.Equal("Discharge summary sent.", Site.Scalar("select cnc_notes from crm_ticket_notes where cn_nid = @id", "@id", second))
        Assert.Equal(2L, Site.Scalar("select count(*) from crm_ticket_notes where ct_slno = 'KH10000003'"))
        ' The next Save adds a note again.
        Assert.Equal("0", site.FormFields()("hdnNoteId"))

        Assert.Equal("{""d"":true}", site.PageMethod("DeleteTicketNotes", "{""TktSlNo"":""KH10000003"",""NoteSlNo"":" & first & "}"))
        ' The note is marked cancelled with the user who did it, and its row stays in the table.
        Assert.Equal("Y|ADMIN", Site.Scalar("select concat_ws('|', cnc_cancel, cnc_canceluscode) from crm_ticket_notes where cn_nid = @id", "@id", first))
        ' After the notes are reloaded, the cancelled text is gone and the edited text shows.
        site.Click("btnLoadNotes")
        Assert.DoesNotContain("Claim papers sent to the insurer.", site.Html)
        Assert.Contains("Discharge summary sent.", site.Html)
    End Sub

    <Fact>
    Public Sub NoteImagesFollowTheNoteRights()
        ' The one note on KH10000001 written by AGENT1.
        Dim own As Integer = Site.Scalar("select cn_nid from crm_ticket_notes where ct_slno = 'KH10000001' and us_code = 'AGENT1'")
        Dim agent As New Site("AGENT1")
        agent.Open("KH10000001")
        ' Only AGENT1's own note carries an edit button, found through its data-slno, and no
        ' delete button appears at all.
        Assert.Equal({own.ToString()}, Regex.Matches(agent.Html, "data-slno='(\d+)'[^>]*class='NewButton editbtn'").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToArray())
        Assert.DoesNotContain("NewButton delbtn", agent.Html)
        ' The rights hold on the server too: AGENT1 deletes no note and edits only its own.
        Assert.Equal("{""d"":false}", agent.PageMethod("DeleteTicketNotes", "{""TktSlNo"":""KH10000001"",""NoteSlNo"":" & own & "}"))
        Dim other As Integer = Site.Scalar("select cn_nid from crm_ticket_notes where ct_slno = 'KH10000001' and us_code = 'ADMIN'")
        ' Saving over another user's note leaves it as it was. The save of AGENT1's own note goes
        ' through, as the string_agg over live notes in number order shows.
        agent.Click("btSave", New Dictionary(Of String, String) From {{"txtNotes", "Changed by AGENT1."}, {"hdnNoteId", other.ToString()}})
        agent.Click("btSave", New Dictionary(Of String, String) From {{"txtNotes", "Sent to billing for correction. Corrected."}, {"hdnNoteId", own.ToString()}})
        Assert.Equal("Called the patient; the duplicate line is confirmed.|Sent to billing for correction. Corrected.",
                     Site.Scalar("select string_agg(cnc_notes, '|' order by cn_nid) from crm_ticket_notes where ct_slno = 'KH10000001' and cnc_cancel = 'N'"))
        Dim admin As New Site("ADMIN")
        admin.Open("KH10000001")
        ' ADMIN gets both buttons on both notes.
        Assert.Equal(2, Regex.Matches(admin.Html, "NewButton editbtn").Count)
        Assert.Equal(2, Regex.Matches(admin.Html, "NewButton delbtn").Count)
    End Sub

    Private Shared Function Upload(ByVal site As Site, ByVal bytes As Byte(), ByVal name As String, ByVal ext As String, ByVal ticket As String) As String
        ' The body is JSON with the file as base64, a browser-style fake path whose last part is
        ' the file name, and the patient and ticket the file belongs to.
        Return site.PageMethod("UploadImage", "{""data"":""" & Convert.ToBase64String(bytes) & """,""ext"":""" & ext & """,""filereal"":""C:\\fakepath\\" & name & """,""ptno"":""P1002"",""ptname"":""Anita Das"",""TktSlNo"":""" & ticket & """}")
    End Function

    Private Shared Function StoredFiles() As String()
        ' The store folder for patient P1002's ticket files, two levels above the test output. An
        ' absent folder counts as no files, so the empty checks still work.
        Dim folder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", ".run", "store", "PatientDocs", "P1002", "CRMTickets")
        Return If(Directory.Exists(folder), Directory.GetFiles(folder), New String() {})
    End Function

    <Fact>
    Public Sub AFileIsUploadedListedOpenedAndDeleted()
        Dim site As New Site("ADMIN")
        site.Open("KH10000004")
        ' Any small byte array serves; the test checks only that the stored and served bytes equal
        ' it.
        Dim bytes As Byte() = {137, 80, 78, 71, 13, 10, 26, 10, 0, 255}
        ' The answer's "value" field carries the new attachment number.
        Dim number As String = Regex.Match(Upload(site, bytes, "lab scan.png", "png", "KH10000004"), """value"":""(\d+)""").Groups(1).Value
        Dim stored As String = StoredFiles().Single()
        ' The space is dropped from the original name, and the extension is appended after it.
        Assert.EndsWith("_labscan.png.png", stored)
        Assert.Equal(bytes, File.ReadAllBytes(stored))

        ' btnUpload reloads the list of attachments.
        site.Click("btnUpload")
        Dim link As String = Regex.Match(site.Html, "<a href=([^>]*)>").Groups(1).Value
        ' The link is the web path of the same stored file, and fetching it returns the uploaded
        ' bytes.
        Assert.Equal(Site.Root & "/store/PatientDocs/P1002/CRMTickets/" & Path.GetFileName(stored), link)
        Assert.Equal(bytes, site.GetBytes(link))
        Assert.NotEmpty(site.GetBytes(Site.Root & "/img/pngs.png"))
        Assert.Contains("data-slno=" & number & ">", site.Html)

        ' Deleting by name and number removes both the stored file and the row.
        site.PageMethod("DeleteImage", "{""imageName"":""" & Path.GetFileName(stored) & """,""ptno"":""P1002"",""vpath"":"""",""attslno"":""" & number & """}")
        Assert.Empty(StoredFiles())
        Assert.Equal(0L, Site.Scalar("select count(*) from crm_ticket_attachment where ct_slno = 'KH10000004'"))
        site.Click("btnUpload")
        Assert.DoesNotContain("<a href=", site.Html)
        ' A record whose file is already gone from the store is deleted too.
        Dim gone As Integer = Site.Scalar("insert into crm_ticket_attachment (ct_slno, cac_filename, cac_filetype) values ('KH10000004', 'P1002_AnitaDas_01122026101500_gone.pdf.pdf', 'pdf') returning ca_slno")
        ' DeleteImage still answers Success and removes the row, though no file is left to remove.
        Assert.Equal("{""d"":""Success""}", site.PageMethod("DeleteImage", "{""imageName"":""P1002_AnitaDas_01122026101500_gone.pdf.pdf"",""ptno"":""P1002"",""vpath"":"""",""attslno"":""" & gone & """}"))
        Assert.Equal(0L, Site.Scalar("select count(*) from crm_ticket_attachment where ct_slno = 'KH10000004'"))
    End Sub

    <Fact>
    Public Sub AFileTypeThatSettingsDoNotAllowIsRefused()
        Dim site As New Site("ADMIN")
        site.Open("KH10000006")
        ' exe is not among the allowed types, so the answer's value is empty and neither a row nor
        ' a file is made.
        Assert.Equal("{""d"":{""value"":""""}}", Upload(site, {77, 90}, "tool.exe", "exe", "KH10000006"))
        Assert.Equal(0L, Site.Scalar("select count(*) from crm_ticket_attachment where ct_slno = 'KH10000006'"))
        Assert.DoesNotContain(StoredFiles(), Function(f) f.EndsWith(".exe"))
    End Sub

End Class
