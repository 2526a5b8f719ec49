''' <summary>The page's jobs, through the running site as a browser uses them.</summary>
Public Class PageTests

    ''' <summary>
    ''' Builds form fields from name and value pairs; a name given twice keeps its last value.
    ''' </summary>
    Private Shared Function Fields(ByVal ParamArray pairs As String()) As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)
        For i As Integer = 0 To pairs.Length - 1 Step 2
            result(pairs(i)) = pairs(i + 1)
        Next
        Return result
    End Function

    <Fact>
    Public Sub OpenShowsTheTicketItsListsAndNotes()
        Dim site As New Site("ADMIN")
        site.Open("KH10000001")
        Assert.Equal("KH10000001", site.Text("divTicketNo"))
        Assert.Equal("Ravi Kumar [P1001]", site.Text("lblPatientName"))
        Assert.Equal("Dr. Meera Nair", site.Text("lbldoctor"))
        Assert.Equal("Billed twice for the same scan", site.Text("spnSubject"))
        Assert.Equal("Bala Krishnan", site.Text("lblAgentName"))
        Assert.Contains("Sent to billing for correction.", site.Html)
        ' Each option reads as value=text.
        Assert.Equal({"1=HIGH", "2=MEDIUM", "3=LOW"}, site.Options("ddlPriority"))
        Assert.Equal({"11=Billing Desk", "12=Insurance"}, site.Options("ddlDepartment"))
        ' ADMIN may change the priority; AGENT1 may not.
        Assert.DoesNotMatch("<select name=""ddlPriority""[^>]*aspNetDisabled", site.Html)
        Dim agent As New Site("AGENT1")
        agent.Open("KH10000001")
        ' ASP.NET marks a disabled drop-down with the aspNetDisabled class, so its presence shows
        ' that AGENT1 cannot change the priority.
        Assert.Matches("<select name=""ddlPriority""[^>]*aspNetDisabled", agent.Html)
    End Sub

    <Fact>
    Public Sub WithoutSessionTheTicketIsNotShownAndSignInIsAsked()
        Dim site As New Site("")
        site.Open("KH10000001")
        ' The page sent the visitor to the sign-in, with no ticket data rendered.
        Assert.Equal("/Login.aspx", site.LastUrl)
        Assert.DoesNotContain("Ravi Kumar", site.Html)
        ' An unknown user code is refused.
        site.Post("/Login.aspx?ReturnUrl=" & Uri.EscapeDataString(Site.PagePath & "?ctslno=KH10000001"), Fields("UserCode", "NOBODY"))
        Assert.Contains("Unknown user code", site.Html)
    End Sub

    <Fact>
    Public Sub PickupAssignsAnUnassignedTicketToTheUser()
        Dim site As New Site("AGENT1")
        ' With typ=P, opening the ticket also assigns it to the signed-in user.
        site.Open("KH10000007", "&typ=P")
        Assert.Contains("ShowError('Info','Ticket Assigned')", site.Html)
        Assert.Equal("AGENT1", Site.Scalar("select ctc_agentuscode from crm_ticket where ct_slno = 'KH10000007'"))
        ' An assigned ticket stays with its agent.
        Call New Site("ADMIN").Open("KH10000007", "&typ=P")
        Assert.Equal("AGENT1", Site.Scalar("select ctc_agentuscode from crm_ticket where ct_slno = 'KH10000007'"))
    End Sub

    <Fact>
    Public Sub ChangingTheGroupListsThatGroupsDepartmentsNaturesAndAgents()
        Dim site As New Site("ADMIN")
        site.Open("KH10000008")
        ' Choosing group 2 posts back and refills the lists that depend on the group.
        site.Click("ddlGroup", Fields("ddlGroup", "2"))
        Assert.Equal({"21=Dispensary", "22=Medical Stores"}, site.Options("ddlDepartment"))
        Assert.Equal({"201=Medicine Not Available", "202=Wrong Medicine"}, site.Options("ddlIssueNature"))
        ' The agent list starts with a --Select-- entry of value 0, followed by that group's
        ' agents.
        Assert.Equal({"0=--Select--", "AGENT2=Chitra Rao"}, site.Options("ddlAgent"))
    End Sub

    <Fact>
    Public Sub UpdateSavesEveryField()
        Dim site As New Site("ADMIN")
        site.Open("KH10000004")
        site.Click("btnUpdate2", Fields("ddlPriority", "3", "ddlStatus", "2", "ddlDepartment", "12", "ddlIssueNature", "101", "ddlAgent", "AGENT1"))
        Assert.Contains("ShowError('Info','Data Updated Successfully')", site.Html)
        ' In concat_ws order: hospital, priority 3, status 2, group 1, department 12, nature 101,
        ' the agent and the updating user.
        Assert.Equal("KH|3|2|1|12|101|AGENT1|ADMIN", Site.Scalar("select concat_ws('|', mh_code, cp_code, tsc_id, sg_code, gr_code, pfop_slno, ctc_agentuscode, us_code) from crm_ticket where ct_slno = 'KH10000004'"))
        ' The priority label follows the saved priority.
        Assert.Equal("Low", site.Text("lblPriority"))
    End Sub

    <Fact>
    Public Sub ANoteIsSavedAndAnEmptyNoteIsRefused()
        Dim site As New Site("AGENT2")
        site.Open("KH10000005")
        ' Another user opens another ticket meanwhile: this user's notes still go to KH10000005.
        Call New Site("ADMIN").Open("KH10000008")
        site.Click("btSave", Fields("txtNotes", ""))
        Assert.Contains("ShowError('Warning','Please enter notes ')", site.Html)
        Assert.Equal(0L, Site.Scalar("select count(*) from crm_ticket_notes where ct_slno = 'KH10000005'"))
        site.Click("btSave", Fields("txtNotes", "Spoke to the pharmacist."))
        Assert.Contains("ShowError('Info','Data Saved Successfully')", site.Html)
        Assert.Contains("Spoke to the pharmacist.", site.Text("divSavedNotes") & site.Html)
        ' The note carries this session's user, AGENT2, though ADMIN opened another ticket in
        ' between.
        Assert.Equal("AGENT2", Site.Scalar("select us_code from crm_ticket_notes where ct_slno = 'KH10000005' and cnc_notes = 'Spoke to the pharmacist.'"))
    End Sub

    <Fact>
    Public Sub CancelMarksTheTicketWithItsUserAndDate()
        Dim site As New Site("ADMIN")
        site.Open("KH10000006")
        ' btnCancel only asks for confirmation through a script; btnTicketCancel then cancels.
        site.Click("btnCancel")
        Assert.Contains("SetCancelTicket();", site.Html)
        site.Click("btnTicketCancel")
        Assert.Contains("ShowError('Info','Ticket Cancelled Successfully')", site.Html)
        ' The cancel date must be today; comparing it as a date ignores the time.
        Assert.Equal("Y|ADMIN|" & DateTime.Now.ToString("yyyy-MM-dd"), Site.Scalar("select concat_ws('|', tsc_cancel, tsc_canceluscode, tsd_canceldate::date) from crm_ticket where ct_slno = 'KH10000006'"))
    End Sub

    <Fact>
    Public Sub NextAndPreviousLoadTheNeighbouringTickets()
        Dim site As New Site("ADMIN")
        site.Open("KH10000003")
        site.Click("btnNext")
        Assert.Equal("KH10000004", site.Text("divTicketNo"))
        Assert.Equal("Refund of advance", site.Text("spnSubject"))
        site.Click("btnPrevious")
        site.Click("btnPrevious")
        ' From KH10000004, two Previous clicks step through 3 to 2.
        Assert.Equal("KH10000002", site.Text("divTicketNo"))
        site.Click("btnBack")
        ' Back asks the browser, through a script, to close the ticket.
        Assert.Contains("CloseTicket();", site.Html)
        ' Numbers keep their leading zeros; Previous stops at the first ticket, Next at the last.
        Site.Scalar("insert into crm_ticket (ct_slno, mh_code, tsc_subject, sg_code) values ('KH00000011', 'KH', 'Old one', 1), ('KH00000012', 'KH', 'Old two', 1) on conflict do nothing")
        site.Open("KH00000011")
        site.Click("btnNext")
        Assert.Equal("KH00000012", site.Text("divTicketNo"))
        site.Click("btnPrevious")
        site.Click("btnPrevious")
        ' The second Previous, already at the first ticket, stays on it.
        Assert.Equal("KH00000011", site.Text("divTicketNo"))
        site.Open("KH10000008")
        site.Click("btnNext")
        ' KH10000008 is the hospital's last ticket, so Next stays on it.
        Assert.Equal("KH10000008", site.Text("divTicketNo"))
    End Sub

End Class
