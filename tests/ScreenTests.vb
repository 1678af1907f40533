Imports System.IO
Imports Xunit
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services

''' <summary>Opening, moving, saving, refreshing and closing, as the shell joins the screen.</summary>
Public Class ScreenTests

    <Fact>
    Public Sub OpenShowsTheFamilyWithTheStaffRights()
        ' With no notice ticked, Print starts disabled. Add is enabled and the grid is editable
        ' because the shipped data grants the staff rights.
        Using s As New Screen()
            Assert.Equal("Rosa Garcia", s.View.CurrentParticipant.FullNameFirstNameFirst)
            Assert.Equal(2, s.Field(Of BindingSource)("bsViolations").Count)
            Assert.Equal(1, s.Field(Of BindingSource)("bsSanctions").Count)
            Assert.Equal("Warning letter given at the clinic.", s.Field(Of TextBox)("txtComments").Text)
            Assert.Equal("A", s.Field(Of Label)("lblWICStatusData").Text)
            Assert.Equal("Maria Lopez", s.Field(Of Label)("lblModifiedUser").Text)
            Assert.False(s.Field(Of Button)("btnSanctionsDisqualify").Enabled)
            Assert.False(s.Field(Of Button)("btnPrint").Enabled)
            Assert.True(s.Field(Of Button)("btnViolationsAddRow").Enabled)
            Assert.False(s.Field(Of DataGridView)("grdViolations").ReadOnly)
        End Using
        ' Changing the agency record's status from A to D leaves the violations loading, but the
        ' agency number is then reported as 0 instead of 12.
        Using s As New Screen(Function(data) data.Replace("<FFLocalAgencyID>12</FFLocalAgencyID><Status>A", "<FFLocalAgencyID>12</FFLocalAgencyID><Status>D"))
            Assert.Equal(2, s.Field(Of BindingSource)("bsViolations").Count)
            Assert.Equal(0, s.Presenter.GetLocalAgencyNumber())
        End Using
    End Sub

    <Fact>
    Public Sub WithoutAnAccessRecordTheScreenIsReadOnly()
        ' Renaming the unit removes the access record for this screen, which makes the grids and
        ' comments read-only and disables the add and remove buttons.
        Using s As New Screen(Function(data) data.Replace("<UnitName>AC Participant Violations</UnitName>", "<UnitName>AC Other</UnitName>"))
            Assert.True(s.Field(Of DataGridView)("grdViolations").ReadOnly)
            Assert.False(s.Field(Of Button)("btnViolationsAddRow").Enabled)
            Assert.False(s.Field(Of Button)("btnSanctionsRemoveRow").Enabled)
            Assert.True(s.Field(Of TextBox)("txtComments").ReadOnly)
        End Using
    End Sub

    <Fact>
    Public Sub TheNavigatorMovesToTheNextParticipant()
        Using s As New Screen()
            ' DoEvents lets the position change rebind the screen before the checks. The next
            ' participant has no violations, no comments and no modified date or user, so those
            ' labels show empty text.
            s.Field(Of BindingNavigator)("bngPrimary").MoveNextItem.PerformClick()
            Application.DoEvents()
            Assert.Equal("Lucas Garcia", s.Presenter.CurrentParticipant.FullNameFirstNameFirst)
            Assert.Equal(0, s.Field(Of BindingSource)("bsViolations").Count)
            Assert.Equal("P", s.Field(Of Label)("lblWICStatusData").Text)
            Assert.Equal("", s.Field(Of TextBox)("txtComments").Text)
            Assert.False(s.Field(Of Button)("btnSanctionsRemoveRow").Enabled)
            Assert.Equal("", s.Field(Of Label)("lblmodifiedDate").Text)
            Assert.Equal("", s.Field(Of Label)("lblModifiedUser").Text)
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesTheFamilyThatARestartReadsBack()
        Using s As New Screen()
            s.View.CurrentParticipantViolation.Details = "Checked with the other clinic"
            ' Save writes the data file. Start then builds a fresh host from that file, so the
            ' detail seen afterwards comes from disk, and the modified date is today in MM/dd/yyyy
            ' form.
            s.Host.btnSave.PerformClick()
            s.Start()
            Assert.Equal("Checked with the other clinic", s.View.CurrentParticipantViolation.Details)
            Assert.Equal(Date.Today.ToString("MM/dd/yyyy"), s.Field(Of Label)("lblmodifiedDate").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ValidationMessagesBlockTheSave()
        Using s As New Screen()
            Dim saved As String = File.ReadAllText(s.DataFile)
            ' The end date set here fails validation. Save then shows only the information dialog,
            ' answered with OK, and the file text stays exactly as it was.
            s.View.CurrentParticipantSanction.EndDt = New Date(2026, 1, 1)
            Assert.Equal({"Save Information"}, Screen.Answering(Sub() s.Host.btnSave.PerformClick(), {"OK"}))
            Assert.Equal(saved, File.ReadAllText(s.DataFile))
        End Using
    End Sub

    <Fact>
    Public Sub RefreshDropsWhatWasNotSaved()
        Using s As New Screen()
            s.View.CurrentParticipantViolation.Details = "Not saved"
            ' Refresh reloads from the data file, discarding the unsaved detail and restoring the
            ' stored text and row count.
            s.Host.btnRefresh.PerformClick()
            Assert.Equal("Income papers did not match", s.View.CurrentParticipantViolation.Details)
            Assert.Equal(2, s.Field(Of BindingSource)("bsViolations").Count)
        End Using
    End Sub

    <Fact>
    Public Sub CloseLetsTheViewDropItsSources()
        Using s As New Screen()
            ' Closing releases the view's binding sources, so both current entities become
            ' Nothing.
            s.Host.btnClose.PerformClick()
            Assert.Null(s.View.CurrentParticipantViolation)
            Assert.Null(s.View.CurrentParticipantSanction)
        End Using
    End Sub

    <Fact>
    Public Sub TheOverAgeAndDeceasedNoticeRebindsTheHeader()
        Using s As New Screen()
            ' The status is added directly to the data module's family, which alone does not
            ' update the header. Only after the topic fires does the label show T.
            s.Host.WorkItem.Services.Get(Of IClinicServicesDataModuleService)(True).BenefitFamily.cParticipantList(0).CurrentApplication.cParticipantStatusList.Add(New cParticipantStatus With {.WICStatusCd = "T"})
            s.Host.WorkItem.FireTopic("ShowOverAgeAndDeceased", s.Host, EventArgs.Empty)
            Assert.Equal("T", s.Field(Of Label)("lblWICStatusData").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ThePresenterTellsOtherCallersTheFamilyFacts()
        Using s As New Screen()
            Dim p = s.Presenter
            Assert.True(p.IsProxyDefined)
            ' The shipped family is ENGL and maps to 4. The value "span " maps to 5, so lowercase
            ' letters and a trailing space do not matter here.
            Assert.Equal(4, p.GetLanguageCode())
            p.CurrentBenefitFamily.OutputLanguageCd = "span "
            Assert.Equal(5, p.GetLanguageCode())
            Assert.Equal(12, p.GetLocalAgencyNumber())
            Assert.Equal("Head of Household", p.HeadOfHouseHoldLabel)
            Assert.Equal(2, p.ParticipantViolationList.Count)
            Assert.Equal(1, p.ParticipantSanctionList.Count)
            Assert.Equal(1, p.ParticipantBenefitRestrictionList.Count)
            ' The counts come from the shipped data: two violations, one sanction and one benefit
            ' restriction.
            Assert.Equal(New Guid("5f1c2a10-0000-4000-8000-000000000001"), p.CurrentStfpID)
        End Using
    End Sub

End Class
