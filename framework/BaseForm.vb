Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services

Namespace TALMEBEX.ClinicServicesDataModule

    ''' <summary>
    ''' Base of the participant screens: a header that shows the current participant of the family,
    ''' a navigator that moves between the participants, and the screen's rights.
    ''' </summary>
    Public Class BaseClass_ParticipantHeader_Navigator_Form
        Inherits Form

        ''' <summary>
        ''' Set once through the ServiceDependency property below. BindParticipantData reads the
        ''' family and its current participant from it, and ShowCurrentParticipant writes the
        ''' selected participant back, so the service and this header stay on the same participant.
        ''' </summary>
        Private _service As IClinicServicesDataModuleService
        ''' <summary>
        ''' Maps each indicator label to the name of a Boolean property of cParticipant.
        ''' ShowCurrentParticipant reads that property by reflection and shows the label only when
        ''' it is True, so each name must match a public property of cParticipant whose value
        ''' converts with CBool.
        ''' </summary>
        Private ReadOnly _indicators As New Dictionary(Of Label, String)
        Private ReadOnly lblHeaderText As Label
        Private ReadOnly lblParticipantName As Label

        Protected _canAdd As Boolean
        Protected _canEdit As Boolean
        Protected _canDelete As Boolean

        ''' <summary>
        ''' Typed to cParticipant so the label bindings can resolve member names before any
        ''' participant is loaded. Its list holds the family's participants and its position marks
        ''' the current one.
        ''' </summary>
        Protected WithEvents bsParticipant As New BindingSource With {.DataSource = GetType(cParticipant)}
        Protected WithEvents pnlHeader As New Panel With {.Dock = DockStyle.Top, .Height = 128}
        Protected WithEvents ttpLabels As New ToolTip
        ''' <summary>
        ''' Shares bsParticipant with the header labels. Moving with this navigator changes
        ''' Position, which raises PositionChanged, and bsParticipant_PositionChanged then updates
        ''' the indicators and the service.
        ''' </summary>
        Protected WithEvents bngPrimary As New ParticipantNavigator With {.BindingSource = bsParticipant}
        Protected WithEvents baseNavigatorUserControl As New NavigatorUserControl With {.Location = New Point(700, 104)}
        ''' <summary>
        ''' The constructor assigns every one of these a label that it creates, places and, for the
        ''' data labels, binds.
        ''' </summary>
        Protected WithEvents lblCategory, lblCategoryData, lblBFDescriptionData, lblDOB, lblDOBData, lblAgeData, lblGAA, lblGAAData,
            lblWeeksGest, lblWeeksGestData, lblWICStatus, lblWICStatusData, lblCertEnd, lblCertEndData, lblLastFB, lblLastFBData,
            lblEDD, lblEDDData, lblFMInd, lblFosterInd, lblHighRiskInd, lblSpecialNeedsInd, lblInterpreterInd, lblBreastPumpInd,
            lblBloodWorkInd, lblMiscarriageInd, lblmodifiedDate, lblModifiedUser As Label
        ''' <summary>
        ''' Sits outside the visible area at 1×1 pixels, so it can take focus without being seen.
        ''' </summary>
        Protected WithEvents txtFocus As New TextBox With {.Location = New Point(-20, -20), .Size = New Size(1, 1)}

        Public Sub New()
            ' A BindingNavigator docks to the top by default, so the header text row starts below
            ' it at y=30.
            pnlHeader.Controls.Add(bngPrimary)
            lblHeaderText = AddLabel(pnlHeader, "", 4, 30)
            lblHeaderText.Font = New Font(lblHeaderText.Font, FontStyle.Bold)
            lblParticipantName = AddLabel(pnlHeader, "", 250, 30)
            lblParticipantName.Font = lblHeaderText.Font
            ' Because it is bound to bsParticipant, the name follows the current participant
            ' without any code in ShowCurrentParticipant.
            lblParticipantName.DataBindings.Add("Text", bsParticipant, "FullNameFirstNameFirst")

            ' Captions sit in columns at x=4, 250 and 520, and their values at x=80, 330 and 600.
            ' The rows are at y=52, 70 and 88, 18 px apart.
            lblCategory = AddLabel(pnlHeader, "Category:", 4, 52)
            lblCategoryData = AddDataLabel("CategoryCd", 80, 52)
            lblBFDescriptionData = AddDataLabel("BFDescription", 80, 70)
            lblDOB = AddLabel(pnlHeader, "DOB:", 250, 52)
            ' Only this value has a format. It applies because AddDataLabel turns formatting on;
            ' the other data labels show their value's default text.
            lblDOBData = AddDataLabel("DateOfBirth", 330, 52, "MM/dd/yyyy")
            lblAgeData = AddDataLabel("Age", 420, 52)
            lblGAA = AddLabel(pnlHeader, "GAA:", 250, 70)
            lblGAAData = AddDataLabel("GAA", 330, 70)
            lblWeeksGest = AddLabel(pnlHeader, "Weeks Gest:", 4, 88)
            lblWeeksGestData = AddDataLabel("WeeksGest", 80, 88)
            lblEDD = AddLabel(pnlHeader, "EDD:", 250, 88)
            lblEDDData = AddDataLabel("EDD", 330, 88)
            lblWICStatus = AddLabel(pnlHeader, "WIC Status:", 520, 52)
            lblWICStatusData = AddDataLabel("WICStatusCd", 600, 52)
            lblCertEnd = AddLabel(pnlHeader, "Cert End:", 520, 70)
            lblCertEndData = AddDataLabel("CertEndDt", 600, 70)
            lblLastFB = AddLabel(pnlHeader, "Last FB:", 520, 88)
            lblLastFBData = AddDataLabel("LastFBDt", 600, 88)
            ' The indicators share one row at y=108, 40 px apart: index n is placed at x = 4 +
            ' 40n, so "MC" at index 7 lands at x=284.
            lblFMInd = AddIndicator("FM", "FarmersMarketIn", 0)
            lblFosterInd = AddIndicator("FC", "FosterIn", 1)
            lblHighRiskInd = AddIndicator("HR", "HighRiskIn", 2)
            lblSpecialNeedsInd = AddIndicator("SN", "SpecialNeedsIn", 3)
            lblInterpreterInd = AddIndicator("INT", "InterpreterIn", 4)
            lblBreastPumpInd = AddIndicator("BP", "BreastPumpIn", 5)
            lblBloodWorkInd = AddIndicator("BW", "BloodWorkIn", 6)
            lblMiscarriageInd = AddIndicator("MC", "MiscarriageIn", 7)

            ' These two labels go on the form itself rather than the header panel, at y=475, and
            ' start empty.
            lblmodifiedDate = AddLabel(Me, "", 106, 475)
            lblModifiedUser = AddLabel(Me, "", 250, 475)
            Me.Controls.Add(pnlHeader)
            Me.Controls.Add(baseNavigatorUserControl)
            Me.Controls.Add(txtFocus)
        End Sub

        ''' <summary>
        ''' AutoSize lets each label fit its text. UseMnemonic=False shows an "&amp;" in a
        ''' participant's data as a literal character instead of underlining the next one.
        ''' </summary>
        Private Shared Function AddLabel(ByVal parent As System.Windows.Forms.Control, ByVal text As String, ByVal x As Integer, ByVal y As Integer) As Label
            Dim label As New Label With {.Text = text, .Location = New Point(x, y), .AutoSize = True, .UseMnemonic = False}
            parent.Controls.Add(label)
            Return label
        End Function

        ''' <summary>
        ''' Binds read-only: formatting is on, DataSourceUpdateMode.Never stops a label from writing
        ''' back, a null value shows as "", and an empty format leaves the value's default text.
        ''' </summary>
        Private Function AddDataLabel(ByVal member As String, ByVal x As Integer, ByVal y As Integer, Optional ByVal format As String = "") As Label
            Dim label As Label = AddLabel(pnlHeader, "", x, y)
            label.DataBindings.Add("Text", bsParticipant, member, True, DataSourceUpdateMode.Never, "", format)
            Return label
        End Function

        ''' <summary>
        ''' Starts hidden; ShowCurrentParticipant decides its visibility for each participant. The
        ''' indexer assignment replaces any earlier entry for the same label.
        ''' </summary>
        Private Function AddIndicator(ByVal text As String, ByVal member As String, ByVal index As Integer) As Label
            Dim label As Label = AddLabel(pnlHeader, text, 4 + index * 40, 108)
            label.ForeColor = Color.DarkRed
            label.Visible = False
            _indicators(label) = member
            Return label
        End Function

        ''' <summary>The family's data: the header follows the family that the service holds.</summary>
        <ServiceDependency()>
        Public WriteOnly Property ClinicServicesDataModuleService As IClinicServicesDataModuleService
            Set(ByVal value As IClinicServicesDataModuleService)
                ' The handler rebinds the header each time the service raises FamilyLoaded. The
                ' direct call after it shows the family the service already holds.
                _service = value
                AddHandler _service.FamilyLoaded, Sub(sender, e) BindParticipantData()
                BindParticipantData()
            End Set
        End Property

        ''' <summary>
        ''' Text of the bold label at (4,30), left of the participant's name.
        ''' </summary>
        Public Property HeaderText As String
            Get
                Return lblHeaderText.Text
            End Get
            Set(ByVal value As String)
                lblHeaderText.Text = value
            End Set
        End Property

        Public ReadOnly Property NavigatorControl As NavigatorUserControl
            Get
                Return baseNavigatorUserControl
            End Get
        End Property

        ''' <summary>
        ''' Nothing while bsParticipant is empty, because its Current is then Nothing.
        ''' </summary>
        Public ReadOnly Property CurrentParticipant As cParticipant
            Get
                Return TryCast(bsParticipant.Current, cParticipant)
            End Get
        End Property

        ''' <summary>Shows the family's participants, on the service's current participant.</summary>
        Public Sub BindParticipantData()
            ' Captured before Clear. Clearing and the first Add both move the position, and the
            ' resulting PositionChanged writes bsParticipant's current item into
            ' _service.CurrentParticipant. Without this copy, the service's own selection would
            ' already be overwritten by the first participant.
            Dim current As cParticipant = _service.CurrentParticipant
            bsParticipant.Clear()
            For Each participant In _service.BenefitFamily.cParticipantList
                bsParticipant.Add(participant)
            Next
            ' IndexOf gives -1 when the saved participant is not in the list or is Nothing, and
            ' Math.Max turns that into 0. For example, a saved participant at index 2 gives
            ' position 2, while a missing one falls back to the first participant.
            bsParticipant.Position = Math.Max(0, _service.BenefitFamily.cParticipantList.IndexOf(current))
            ' Passing True makes every bound label reread its value, even when the position ends
            ' where it already was.
            bsParticipant.ResetBindings(True)
            ' Called directly because setting Position to its current value raises no
            ' PositionChanged. Otherwise, reloading onto position 0 would leave the indicators
            ' stale.
            ShowCurrentParticipant()
        End Sub

        Private Sub bsParticipant_PositionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles bsParticipant.PositionChanged
            ShowCurrentParticipant()
        End Sub

        Private Sub ShowCurrentParticipant()
            ' Without a current participant, the service keeps its own selection.
            If _service IsNot Nothing AndAlso CurrentParticipant IsNot Nothing Then _service.CurrentParticipant = CurrentParticipant
            For Each indicator In _indicators
                ' With no current participant, every indicator is hidden.
                indicator.Key.Visible = CurrentParticipant IsNot Nothing AndAlso CBool(GetType(cParticipant).GetProperty(indicator.Value).GetValue(CurrentParticipant, Nothing))
            Next
            ' Derived screens override this to react to a new participant; the base only repaints
            ' the navigator.
            ParticipantHeaderCurrentChanged()
        End Sub

        Protected Overridable Sub ParticipantHeaderCurrentChanged()
            bngPrimary.Refresh()
        End Sub

    End Class

    ''' <summary>Moves between the participants of the family; navigation can be blocked.</summary>
    Public Class ParticipantNavigator
        Inherits BindingNavigator

        ''' <summary>
        ''' While False, RefreshItemsCore disables the move buttons and the position box after each
        ''' refresh.
        ''' </summary>
        Private _enableNavigation As Boolean = True

        Public Sub New()
            ' True asks BindingNavigator to create its standard items; Add and Delete are then
            ' taken out.
            MyBase.New(True)
            ' Participants are never added or removed from the header. The items are removed from
            ' the strip, and the properties are set to Nothing so the navigator no longer wires or
            ' refreshes them.
            Me.Items.Remove(Me.AddNewItem)
            Me.Items.Remove(Me.DeleteItem)
            Me.AddNewItem = Nothing
            Me.DeleteItem = Nothing
        End Sub

        Public Property EnableNavigation As Boolean
            Get
                Return _enableNavigation
            End Get
            Set(ByVal value As Boolean)
                _enableNavigation = value
                ' Reapplies the rule at once, rather than waiting for the next position or list
                ' change.
                RefreshItemsCore()
            End Set
        End Property

        Protected Overrides Sub RefreshItemsCore()
            ' The base sets each item's Enabled from the position and count. Disabling after that
            ' call keeps the base from re-enabling the items on every change.
            MyBase.RefreshItemsCore()
            If Not _enableNavigation Then
                For Each item In New ToolStripItem() {MoveFirstItem, MovePreviousItem, MoveNextItem, MoveLastItem, PositionItem}
                    item.Enabled = False
                Next
            End If
        End Sub
    End Class

    ''' <summary>The Add, Edit and Delete buttons of a participant screen.</summary>
    Public Class NavigatorUserControl
        Inherits UserControl

        ''' <summary>
        ''' Three 30 px buttons at left 0, 32 and 64, with 2 px gaps, filling the 96×24 control.
        ''' </summary>
        Private ReadOnly btnAdd As New Button With {.Text = "Add", .Width = 30}
        Private ReadOnly btnEdit As New Button With {.Text = "Edit", .Left = 32, .Width = 30}
        Private ReadOnly btnDelete As New Button With {.Text = "Delete", .Left = 64, .Width = 30}

        Public Sub New()
            Me.Size = New Size(96, 24)
            Me.Controls.AddRange(New System.Windows.Forms.Control() {btnAdd, btnEdit, btnDelete})
        End Sub

        ''' <summary>
        ''' Disabling the whole control greys all three buttons without touching their own settings.
        ''' While it is disabled, the NavigatorXIsEnabled getters read False, because a child's
        ''' Enabled reflects its parent's.
        ''' </summary>
        Public Property EnableNavigation As Boolean
            Get
                Return Me.Enabled
            End Get
            Set(ByVal value As Boolean)
                Me.Enabled = value
            End Set
        End Property

        ''' <summary>
        ''' "IsEnabled" only greys a button, which stays visible. The "IsUsed" properties below hide
        ''' it instead.
        ''' </summary>
        Public Property NavigatorAddIsEnabled As Boolean
            Get
                Return btnAdd.Enabled
            End Get
            Set(ByVal value As Boolean)
                btnAdd.Enabled = value
            End Set
        End Property

        Public Property NavigatorEditIsEnabled As Boolean
            Get
                Return btnEdit.Enabled
            End Get
            Set(ByVal value As Boolean)
                btnEdit.Enabled = value
            End Set
        End Property

        Public Property NavigatorDeleteIsEnabled As Boolean
            Get
                Return btnDelete.Enabled
            End Get
            Set(ByVal value As Boolean)
                btnDelete.Enabled = value
            End Set
        End Property

        ''' <summary>
        ''' Visible reads False whenever the control itself is not shown, whatever was last set
        ''' here.
        ''' </summary>
        Public Property NavigatorAddIsUsed As Boolean
            Get
                Return btnAdd.Visible
            End Get
            Set(ByVal value As Boolean)
                btnAdd.Visible = value
            End Set
        End Property

        Public Property NavigatorEditIsUsed As Boolean
            Get
                Return btnEdit.Visible
            End Get
            Set(ByVal value As Boolean)
                btnEdit.Visible = value
            End Set
        End Property

        Public Property NavigatorDeleteIsUsed As Boolean
            Get
                Return btnDelete.Visible
            End Get
            Set(ByVal value As Boolean)
                btnDelete.Visible = value
            End Set
        End Property
    End Class

End Namespace
