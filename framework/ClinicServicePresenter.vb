Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.LoginController.Interface.Services

Namespace TALMEBEX.CSViewModule

    ''' <summary>The topics by which the host's Save, Refresh and Close reach the screen.</summary>
    Public Module EventTopicNames
        ''' <summary>
        ''' Subscriptions match by these exact strings, so the host must publish under the same
        ''' topic names.
        ''' </summary>
        Public Const Save As String = "ClinicServices.Save"
        Public Const RefreshFamily As String = "ClinicServices.RefreshFamily"
        Public Const Close As String = "ClinicServices.Close"
    End Module

    ''' <summary>The host's message area: system messages and family alerts.</summary>
    Public Interface IMessageAreaService
        Sub ShowSystemMessages(ByVal messages As IList(Of String))
        Sub ShowFamilyAlerts(ByVal alerts As IList(Of String))
    End Interface

    ''' <summary>Base of the clinic services screens' presenters.</summary>
    Public MustInherit Class ClinicServicePresenter(Of TView)

        ''' <summary>
        ''' Cast to ContainerControl or Control by PrepareToSave, LockMouse and UnLockMouse. A view
        ''' of another type skips the validation in PrepareToSave.
        ''' </summary>
        Public Property View As TView
        <ServiceDependency()> Public Property WorkItem As WorkItem

        Private ReadOnly Property DataModule As IClinicServicesDataModuleService
            Get
                ' Looked up on every use, so WorkItem must be injected first. With True, a missing
                ' service raises an exception instead of returning Nothing.
                Return WorkItem.Services.Get(Of IClinicServicesDataModuleService)(True)
            End Get
        End Property

        Private ReadOnly Property MessageArea As IMessageAreaService
            Get
                Return WorkItem.Services.Get(Of IMessageAreaService)(True)
            End Get
        End Property

        ''' <summary>
        ''' Clears messages left from earlier work before showing the current family's alerts.
        ''' </summary>
        Public Overridable Sub OnViewReady()
            ClearSystemMessages()
            UpdateFamilyAlerts(Enumerations.FamilyAlertUpdateData.ParticipantBenefitRestriction)
        End Sub

        <EventSubscription(EventTopicNames.Save)>
        Public Sub OnSave(ByVal sender As Object, ByVal e As EventArgs)
            ' The Boolean result of Save is not passed on to the host.
            Save()
        End Sub

        <EventSubscription(EventTopicNames.RefreshFamily)>
        Public Sub OnRefresh(ByVal sender As Object, ByVal e As EventArgs)
            ' Cleared first so messages from before the refresh do not stay beside the reloaded
            ' family. OnRefreshFamily then lets the screen update itself.
            ClearSystemMessages()
            DataModule.RefreshFamily()
            OnRefreshFamily()
        End Sub

        <EventSubscription(EventTopicNames.Close)>
        Public Sub OnClose(ByVal sender As Object, ByVal e As EventArgs)
            PrepareToClose()
        End Sub

        Protected Overridable Function Save() As Boolean
            ' Derived presenters override this to validate before saving; the base saves directly.
            Return SaveBenefitFamily()
        End Function

        ''' <summary>Pushes what is still in the view's controls into the family.</summary>
        Protected Overridable Sub PrepareToSave()
            Dim container = TryCast(View, ContainerControl)
            ' Validate runs validation on the focused control, which pushes a value still being
            ' typed through its binding into the family.
            If container IsNot Nothing Then container.Validate()
        End Sub

        Protected Overridable Sub PrepareToClose()
            ClearSystemMessages()
        End Sub

        Protected Overridable Sub OnRefreshFamily()
            UpdateFamilyAlerts(Enumerations.FamilyAlertUpdateData.ParticipantBenefitRestriction)
        End Sub

        Protected Function SaveBenefitFamily() As Boolean
            ' The order matters: without PrepareToSave first, an edit still held in a focused
            ' control would be left out of the save.
            PrepareToSave()
            Return DataModule.SaveBenefitFamily()
        End Function

        Protected Sub DisplayErrorMessages(ByVal validationResults As ValidationResults)
            ' Wraps a single result set so both overloads share one path.
            DisplayErrorMessages(New ClientList(Of ValidationResults) From {validationResults})
        End Sub

        ''' <summary>Each result's message number becomes its text, filled from the result's property names.</summary>
        Protected Sub DisplayErrorMessages(ByVal allValidationResults As ClientList(Of ValidationResults))
            Dim errorMessageService = WorkItem.Services.Get(Of IErrorMessageService)(True)
            Dim messages As New List(Of String)
            For Each results In allValidationResults
                For Each result As WICValidationResult In results
                    ' Each result's Message holds a message number as text. CInt converts it, and
                    ' the looked-up text is a format whose {0}, {1}… places are filled from
                    ' result.Parameters. Every result must be a WICValidationResult, or the loop's
                    ' conversion fails.
                    messages.Add(String.Format(errorMessageService.GetErrorMessage(CInt(result.Message)).PublicErrorDc, result.Parameters))
                Next
            Next
            MessageArea.ShowSystemMessages(messages)
        End Sub

        Protected Sub ClearSystemMessages()
            ' Clearing is done by showing an empty list.
            MessageArea.ShowSystemMessages(New List(Of String))
        End Sub

        ''' <summary>Blocks input to the screen, as while reports print.</summary>
        Protected Sub LockMouse()
            Dim screen = TryCast(View, Control)
            ' Nothing but UnLockMouse re-enables the view or removes the wait cursor, so every
            ' LockMouse needs a matching call.
            screen.Enabled = False
            screen.UseWaitCursor = True
        End Sub

        Protected Sub UnLockMouse()
            Dim screen = TryCast(View, Control)
            screen.Enabled = True
            screen.UseWaitCursor = False
        End Sub

        Public Function ConfirmDeletion(ByVal name As String) As Boolean
            ' Message 9003's text is used as a format, and the item's name fills its {0}.
            Dim text As String = String.Format(WorkItem.Services.Get(Of IErrorMessageService)(True).GetErrorMessage(9003).PublicErrorDc, name)
            ' Only Yes confirms; No or closing the box gives False.
            Return MessageBox.Show(text, "Delete Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
        End Function

        ''' <summary>The signed-in staff member's rights on the unit; Nothing when none are recorded.</summary>
        Public Function GetAccess(ByVal unitName As String, ByVal localAgencyId As Integer, ByVal clinicId As Integer) As IUnitAccess
            Return WorkItem.Services.Get(Of ILoginService)(True).GetUnitAccess(unitName, localAgencyId, clinicId)
        End Function

        ''' <summary>Shows the family alerts again: each participant whose latest restriction allows no food benefits.</summary>
        Public Sub UpdateFamilyAlerts(ByVal updateData As Enumerations.FamilyAlertUpdateData)
            Dim alerts As New List(Of String)
            For Each participant In DataModule.BenefitFamily.cParticipantList
                ' The last restriction in the list counts as the latest, and a participant with
                ' none gets no alert. Only NoFoodIn is checked.
                Dim restriction = participant.cParticipantBenefitRestrictionList.LastOrDefault()
                If restriction IsNot Nothing AndAlso restriction.NoFoodIn Then alerts.Add(participant.FullNameFirstNameFirst & ": food benefits not allowed")
            Next
            ' An empty list is still sent, so the alerts shown before are replaced with none.
            MessageArea.ShowFamilyAlerts(alerts)
        End Sub

    End Class

End Namespace

Namespace TALMEBEX.CSViewModule.Enumerations
    Public Enum FamilyAlertUpdateData
        ParticipantBenefitRestriction
    End Enum
End Namespace
