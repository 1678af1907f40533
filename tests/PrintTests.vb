Imports System.IO
Imports Xunit

''' <summary>Printing the notices.</summary>
Public Class PrintTests

    ''' <summary>
    ''' Lists every file in the "reports" folder beside this test's own data file, ordered by its
    ''' first line, which is the notice title, so the order is alphabetical and does not depend on
    ''' timing. Each report is returned as its lines. A missing folder gives an empty array, so
    ''' "nothing printed" can be asserted as empty.
    ''' </summary>
    Private Shared Function Reports(ByVal s As Screen) As String()()
        Dim folder As String = Path.Combine(Path.GetDirectoryName(s.DataFile), "reports")
        If Not Directory.Exists(folder) Then Return {}
        Return Directory.GetFiles(folder).OrderBy(Function(f) File.ReadAllLines(f)(0)).Select(Function(f) File.ReadAllLines(f)).ToArray()
    End Function

    <Fact>
    Public Sub PrintWritesEachTickedNoticeWithItsParameters()
        Using s As New Screen()
            ' The return-to-agency box adds no report of its own; it only sets the
            ' @blnReturnChecked and @FFLocalAgencyID parameters of the notices that are printed.
            s.Field(Of CheckBox)("chkReturnLocalAgency").Checked = True
            s.Field(Of CheckBox)("chkNoticeDisqualilfication").Checked = True
            s.Field(Of CheckBox)("chkNoticeofProgramViolation").Checked = True
            Assert.True(s.Field(Of Label)("lblStartDate").Font.Bold)
            Assert.True(s.Field(Of Button)("btnPrint").Enabled)
            ' An empty result means the print ran without opening any modal dialog, so no save or
            ' do-not-mail prompt appeared.
            Assert.Empty(s.Click("btnPrint"))
            Assert.Equal({"Notice of Disqualification (English)", "Notice of Program Violation (English)"}, Reports(s).Select(Function(r) r(0)))
            ' Index 0 is the disqualification notice because Reports sorts by title.
            Dim report = Reports(s)(0)
            Assert.Contains("@blnReturnChecked = Y", report)
            Assert.Contains("@FFLocalAgencyID = 12", report)
            Assert.Contains("@BFam_ID = b0000000-0000-4000-8000-000000000001", report)
            Assert.Contains("@Part_Id = c0000000-0000-4000-8000-000000000001", report)
            ' The start date defaults to today and is written in the current culture's short date
            ' format.
            Assert.Contains("@StartDt = " & Date.Today.ToShortDateString(), report)
            ' The screen must be enabled again once printing ends. The cancel case below shows it
            ' is disabled while a prompt is open.
            Assert.True(s.View.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SpanishFamiliesGetTheSpanishNotices()
        ' Only the family's output language changes, from ENGL to SPAN. Both notices switch to
        ' their Spanish titles, and with the return box left unticked the agency parameter is 0
        ' instead of 12.
        Using s As New Screen(Function(data) data.Replace("<OutputLanguageCd>ENGL", "<OutputLanguageCd>SPAN"))
            s.Field(Of CheckBox)("chkNoticeDisqualilfication").Checked = True
            s.Field(Of CheckBox)("chkNoticeofProgramViolation").Checked = True
            s.Click("btnPrint")
            Assert.Equal({"Notice of Disqualification (Spanish)", "Notice of Program Violation (Spanish)"}, Reports(s).Select(Function(r) r(0)))
            Assert.Contains("@blnReturnChecked = N", Reports(s)(0))
            Assert.Contains("@FFLocalAgencyID = 0", Reports(s)(0))
        End Using
    End Sub

    <Fact>
    Public Sub AnEndBeforeTheStartKeepsPrintOff()
        Using s As New Screen()
            ' The start date is today, so an end date of yesterday makes the range invalid. Print
            ' stays off even though a notice is ticked.
            s.Field(Of DateTimePicker)("dtmEndDate").Value = Date.Today.AddDays(-1)
            s.Field(Of CheckBox)("chkNoticeofProgramViolation").Checked = True
            Assert.False(s.Field(Of Button)("btnPrint").Enabled)
            Assert.Equal({"End Date cannot be before Start Date."}, s.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub CancelOnTheSavePromptPrintsNothingWhileTheScreenIsLocked()
        Using s As New Screen()
            s.Field(Of CheckBox)("chkNoticeDisqualilfication").Checked = True
            ' Editing a violation leaves unsaved changes, so Print first asks to save.
            s.View.CurrentParticipantViolation.Details = "Changed"
            Dim locked As Boolean
            ' The prepare callback runs while the save prompt is modal. It records whether the
            ' view was disabled at that moment, before "Cancel" is clicked.
            Assert.Equal({"Save Confirmation"}, Screen.Answering(Sub() s.Field(Of Button)("btnPrint").PerformClick(), {"Cancel"}, Sub(dialog) locked = Not s.View.Enabled))
            Assert.True(locked)
            Assert.Empty(Reports(s))
        End Using
    End Sub

    <Fact>
    Public Sub NoOnTheDoNotMailWarningPrintsNothing()
        ' Setting the family's do-not-mail flag makes Print ask for confirmation. Answering "No"
        ' stops before any report is written.
        Using s As New Screen(Function(data) data.Replace("<DoNotMailIn>false", "<DoNotMailIn>true"))
            s.Field(Of CheckBox)("chkNoticeDisqualilfication").Checked = True
            Assert.Equal({"Do Not Mail Confirmation"}, s.Click("btnPrint", "No"))
            Assert.Empty(Reports(s))
        End Using
    End Sub

End Class
