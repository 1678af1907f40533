Imports System.IO
Imports Xunit
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

''' <summary>Disqualification, the food-benefit restriction and the disqualification check.</summary>
Public Class DisqualifyTests

    ''' <summary>The shipped data with Rosa's sanction of the given type starting today and her latest status as given.</summary>
    Private Shared Function Sanctioned(ByVal type As String, ByVal status As String) As Func(Of String, String)
        ' Replaces the shipped WARN sanction with one of the given type, running from today for 30
        ' days, and replaces her "A   " status. Status codes are space-padded to four characters,
        ' as in "P   ". If the shipped text ever differs, Replace silently changes nothing.
        Return Function(data) data.Replace("<StartDt>2026-11-03T00:00:00</StartDt><EndDt>2026-12-03T00:00:00</EndDt><SanctionTypeCd>WARN</SanctionTypeCd>",
                                           "<StartDt>" & Date.Today.ToString("yyyy-MM-dd") & "T00:00:00</StartDt><EndDt>" & Date.Today.AddDays(30).ToString("yyyy-MM-dd") & "T00:00:00</EndDt><SanctionTypeCd>" & type & "</SanctionTypeCd>") _
                                  .Replace("<WICStatusCd>A   </WICStatusCd>", "<WICStatusCd>" & status & "</WICStatusCd>")
    End Function

    <Fact>
    Public Sub DisqualifyAddsTheStatusAndLocksTheSanctions()
        Using s As New Screen(Sanctioned("DISQ", "A   "))
            Assert.True(s.Field(Of Button)("btnSanctionsDisqualify").Enabled)
            ' Answering No to the question leaves the status unchanged.
            Assert.Equal({"Question"}, s.Click("btnSanctionsDisqualify", "No"))
            ' The label shows the trimmed code, while the entity keeps it padded, as in "D   ".
            Assert.Equal("A", s.Field(Of Label)("lblWICStatusData").Text)
            s.Click("btnSanctionsDisqualify", "Yes")
            Dim status = s.View.CurrentParticipant.CurrentApplication.CurrentParticipantStatus
            Assert.Equal({"D   ", "DQST"}, {status.WICStatusCd, status.ChangeReasonCd})
            Assert.Equal("D", s.Field(Of Label)("lblWICStatusData").Text)
            Assert.False(s.Field(Of Button)("btnSanctionsDisqualify").Enabled)
            Assert.False(s.Field(Of Button)("btnSanctionsAddRow").Enabled)
            ' Disqualifying turns off the Disqualify and add-row buttons, but the grid itself
            ' stays editable.
            Assert.False(s.Field(Of DataGridView)("grdSanctions").ReadOnly)
            s.Host.btnSave.PerformClick()
            ' Save writes through to the data file, so the change reason must appear in it.
            Assert.Contains("DQST", File.ReadAllText(s.DataFile))
        End Using
    End Sub

    <Theory>
    <InlineData("DISQ", "P   ", True)>
    <InlineData("WARN", "A   ", False)>
    <InlineData("DISQ", "D   ", False)>
    <InlineData("DISQ", "T   ", False)>
    Public Sub DisqualifyNeedsADisqualificationTodayForAnActiveOrPendingParticipant(ByVal type As String, ByVal status As String, ByVal enabled As Boolean)
        Using s As New Screen(Sanctioned(type, status))
            Assert.Equal(enabled, s.Field(Of Button)("btnSanctionsDisqualify").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub DisqualifyIsOffWithoutTheEditRight()
        ' This is the first test's enabled setup with only the edit right taken away.
        Using s As New Screen(Function(data) Sanctioned("DISQ", "A   ")(data).Replace("<CanEdit>true</CanEdit>", "<CanEdit>false</CanEdit>"))
            Assert.False(s.Field(Of Button)("btnSanctionsDisqualify").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TheCommentBecomesARestrictionWhenSaving()
        Using s As New Screen()
            ' 900 characters go in, but the saved restriction holds 800, so the comment is cut to
            ' 800 when saving.
            s.Field(Of TextBox)("txtComments").Text = New String("x"c, 900)
            s.Field(Of CheckBox)("chkFoodBenefits").Checked = True
            s.Host.btnSave.PerformClick()
            s.Start()
            Dim restriction = s.View.CurrentParticipant.cParticipantBenefitRestrictionList.Last()
            ' Two means the restriction already in the data plus the one added by this save.
            Assert.Equal(2, s.View.CurrentParticipant.cParticipantBenefitRestrictionList.Count)
            Assert.Equal(800, restriction.Comment.Length)
            Assert.True(restriction.NoFoodIn)
            ' The alert is built from the participant's name and the restriction.
            Assert.Equal({"Rosa Garcia: food benefits not allowed"}, s.Host.lstAlerts.Items.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub CheckDisqualificationLooksAtTheStatusAndTheSanctions()
        Using s As New Screen()
            Dim sanctions = s.View.CurrentParticipant.cParticipantSanctionList
            Assert.False(s.Presenter.CheckDisqualification(sanctions))
            sanctions(0).SanctionTypeCd = "Disqualified"
            ' A sanction type of "Disqualified" makes the check true. It also raises a Save
            ' Confirmation prompt, and the result stays true even when that prompt is answered No.
            Assert.Equal({"Save Confirmation"}, Screen.Answering(Sub() Assert.True(s.Presenter.CheckDisqualification(sanctions)), {"No"}))
            s.View.CurrentParticipant.CurrentApplication.cParticipantStatusList.Add(New cParticipantStatus With {.WICStatusCd = " d "})
            ' A status of " d " counts as disqualified even with no sanctions, so the check
            ' ignores case and surrounding spaces in the added status.
            Assert.True(s.Presenter.CheckDisqualification(New ClientList(Of cParticipantSanction)))
        End Using
    End Sub

End Class
