' Implements a form, hosted inside another form, that edits one participant's violations and
' sanctions in two bound grids. It can also add a free-text benefit restriction, capture a
' sanction signature from a signature pad, add a disqualification status, and print violation or
' disqualification notices. The presenter is injected through the Presenter setter and must be in
' place before OnLoad, because almost every method calls it. BindData attaches bsViolations,
' bsSanctions and bsBenefitRestriction to child lists of bsParticipant while _bBindData is False,
' so that no list event runs validation during rebinding. After that, grid edits raise ListChanged
' and EditingControlShowing; these ask the presenter to validate and then allow navigation only
' while both lists are valid. SetAccess, toggleReadOnly and DisableSanction decide which buttons
' are enabled, and the checkbox flags plus participationViolationPrint carry the print choices
' into PrintRequestForm.
Imports Microsoft.VisualBasic
Imports System.ComponentModel
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.ObjectBuilder

Imports TALMEBEX.Infrastructure.Control
Imports TALMEBEX.Infrastructure.Layout

Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom
Imports TALMEBEX.CodeController.Interface.BusinessEntities

Imports TALMEBEX.ClinicServicesDataModule.Enumerations
Imports TALMEBEX.SignatureCaptureController.Interface.BusinessEntities

''' <summary>
''' The SmartPart attribute lets the Composite UI Application Block show this form inside a
''' workspace.
''' </summary>
<SmartPartAttribute()> _
Public Class ParticipantViolations
    Inherits Global.TALMEBEX.ClinicServicesDataModule.BaseClass_ParticipantHeader_Navigator_Form

    Implements IParticipantViolations


    ''' <summary>
    ''' Set only through the Presenter setter, and dereferenced without a null check everywhere
    ''' else, so it must be assigned before the form loads.
    ''' </summary>
    Private _presenter As ParticipantViolationsPresenter = Nothing
    ''' <summary>
    ''' Gate for the binding and editing handlers: while False they skip validation and button
    ''' updates. BindData holds it False until binding is finished, and the remove-row handlers hold
    ''' it False around the actual removal.
    ''' </summary>
    Private _bBindData As Boolean = False
    ''' <summary>
    ''' Mirrors chkReturnLocalAgency; GetValues reads it to choose the return flag and the local
    ''' agency parameter.
    ''' </summary>
    Private _blnReturnAgencyClicked As Boolean = False
    ''' <summary>
    ''' Mirrors chkNoticeDisqualilfication; PrintRequestForm reads it to decide whether to generate
    ''' the disqualification notice.
    ''' </summary>
    Private _blnNoticeDisqualificationSelected As Boolean = False
    ''' <summary>
    ''' Mirrors chkNoticeofProgramViolation; PrintRequestForm reads it to decide whether to generate
    ''' the violation notice.
    ''' </summary>
    Private _blnNoticeViolationSelected As Boolean = False

    ''' <summary>
    ''' A single print-options object reused for the form's whole life; GetParticipantViolationPrint
    ''' and ValidatePrintOptions overwrite its fields from the controls before each use.
    ''' </summary>
    Private participationViolationPrint As New ParticipantViolationPrint


    Public WriteOnly Property Presenter() As ParticipantViolationsPresenter
        <CreateNew()> _
        Set(ByVal Value As ParticipantViolationsPresenter)
            ' CreateNew makes ObjectBuilder build a fresh presenter for this view and inject it
            ' here.
            _presenter = Value
            ' Pointing the presenter back at this view completes the pair before OnLoad calls
            ' OnViewReady.
            _presenter.View = Me
        End Set
    End Property


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'This form will be embedded on the Clinic Services form.
        Me.TopLevel = False

        'set properties
        Me.grdSanctions.AddRowButton = Me.btnSanctionsAddRow
        ' DisableSanction later enables and disables these buttons through
        ' grdSanctions.AddRowButton and RemoveRowButton, so the pairing must exist from
        ' construction.
        Me.grdSanctions.RemoveRowButton = Me.btnSanctionsRemoveRow

        Me.grdViolations.AddRowButton = Me.btnViolationsAddRow
        ' Pairs the violations grid with its own add and remove buttons in the same way as the
        ' sanctions grid.
        Me.grdViolations.RemoveRowButton = Me.btnViolationsRemoveRow

    End Sub


    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        'call the OnViewReady method of the Framework
        Me._presenter.OnViewReady()

        'call the Base class OnLoad method
        MyBase.OnLoad(e)

        ' Both buttons start disabled. Only the sanction validation paths enable Disqualify, and
        ' only ValidatePrintData enables Print.
        Me.btnSanctionsDisqualify.Enabled = False
        Me.btnPrint.Enabled = False

        Me.grdSanctions.SetGridStyle()
        Me.grdSanctions.MultiSelect = False
        ' The free-text column fills the remaining width, so each grid spreads across the form.
        Me.colClaimRequest.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        Me.grdViolations.SetGridStyle()
        Me.grdViolations.MultiSelect = False
        Me.colDetails.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' The print object and the two date pickers both start at the current date, so a print
        ' request made before any change matches what the pickers show.
        Me.participationViolationPrint.StartDate = Date.Now
        Me.participationViolationPrint.EndDate = Date.Now
        Me.dtmStartDate.Value = Date.Now
        Me.dtmEndDate.Value = Date.Now


    End Sub

    ''' <summary>
    ''' Turns off list-change notifications before dropping each binding source, so no handler fires
    ''' while the form is torn down. Afterwards CurrentParticipantViolation and
    ''' CurrentParticipantSanction return Nothing.
    ''' </summary>
    Public Sub PrepareToClose() Implements IParticipantViolations.PrepareToClose
        If Not Me.bsBenefitRestriction Is Nothing Then
            Me.bsBenefitRestriction.RaiseListChangedEvents = False
            Me.bsBenefitRestriction = Nothing
        End If

        If Not Me.bsViolations Is Nothing Then
            Me.bsViolations.RaiseListChangedEvents = False
            Me.bsViolations = Nothing
        End If

        If Not Me.bsSanctions Is Nothing Then
            Me.bsSanctions.RaiseListChangedEvents = False
            Me.bsSanctions = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Rebinds the combo columns and the three child binding sources to the current participant.
    ''' Calls that come from binding changes are ignored until _bBindData is set True at the end.
    ''' </summary>
    Public Sub BindData() Implements IParticipantViolations.BindData
        _bBindData = False

        'set violation resolution list
        With Me.colViolationType
            ' Each code is stored by AssignedCd and shown by LongDc. With DisplayStyle Nothing the
            ' cell shows plain text until it is edited, when EditingControlShowing swaps in the
            ' active-only list.
            .ValueMember = "AssignedCd"
            .DisplayMember = "LongDc"
            .DataSource = Me._presenter.ViolationType
            .DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
        End With

        'set sanction resolution list
        With Me.colSanctionType
            .ValueMember = "AssignedCd"
            .DisplayMember = "LongDc"
            .DataSource = Me._presenter.SanctionType
            .DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing

        End With

        'set binding sources
        Me.bsViolations.SuspendBinding()
        Me.bsSanctions.SuspendBinding()
        Me.bsBenefitRestriction.SuspendBinding()

        ' Binding to a named child list of bsParticipant makes the violations follow whichever
        ' participant bsParticipant is positioned on.
        Me.bsViolations.DataMember = "cParticipantViolationList"
        Me.bsViolations.DataSource = bsParticipant

        Me.grdViolations.DataSource = bsViolations
        ' Marking the row valid on a fresh bind means the first add-row click is not blocked by
        ' the previous participant's state.
        Me.grdViolations.RowValid = True

        Me.bsSanctions.DataMember = "cParticipantSanctionList"
        Me.bsSanctions.DataSource = bsParticipant


        Me.grdSanctions.DataSource = bsSanctions
        Me.grdSanctions.RowValid = True

        ' Navigation is allowed only when the presenter reports both the violations and the
        ' sanctions as valid.
        Me.NavigatorControl.EnableNavigation = Me._presenter.ValidViolations And Me._presenter.ValidSanctions
        Me.bngPrimary.EnableNavigation = Me._presenter.ValidViolations And Me._presenter.ValidSanctions

        Me.bsBenefitRestriction.DataMember = "cParticipantBenefitRestrictionList"

        Me.bsBenefitRestriction.DataSource = Me.bsParticipant

        Me.grdViolations.DataSource = Me.bsViolations
        Me.grdSanctions.DataSource = Me.bsSanctions

        Me.bsViolations.ResumeBinding()
        Me.bsSanctions.ResumeBinding()
        Me.bsBenefitRestriction.ResumeBinding()
        ' Runs after binding resumes, so bsViolations already holds the current participant's
        ' rows.
        PopulateModDateAndUser()

        ' With no current participant, all navigation and delete actions are turned off,
        ' overriding the validity result above.
        If CurrentParticipant Is Nothing Then
            Me.bngPrimary.EnableNavigation = False
            Me.NavigatorControl.EnableNavigation = False
            Me.NavigatorControl.NavigatorDeleteIsEnabled = False
        End If

        Me.NavigatorControl.Visible = False
        Me.btnSignature.Enabled = True

        ' Set last, so edit and list handlers only react once every source is fully wired.
        _bBindData = True

    End Sub

    ''' <summary>
    ''' Removes the signature image linked to the selected sanction (matched on SI_ID against the
    ''' family's image list), but only if that image isNew; images that are already saved stay in
    ''' the list. The remove-sanction handler calls this before removing the row, while
    ''' CurrentParticipantSanction still points at it.
    ''' </summary>
    Private Sub DeleteSignatureImage()
        If CurrentParticipantSanction IsNot Nothing Then
            Dim hashTable As New Hashtable
            hashTable.Add("ID", CurrentParticipantSanction.SI_ID)
            Dim currentSig As cSignatureImage = Me._presenter.CurrentBenefitFamily.cSignatureImageList.FindFirstInTheList(hashTable)
            If Not currentSig Is Nothing Then
                If currentSig.isNew Then
                    Me._presenter.CurrentBenefitFamily.cSignatureImageList.Remove(currentSig)
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks up the family's signature whose ID equals the SI_ID of the participant's current
    ''' violation. If several match, the last one wins. When nothing matches, or the participant has
    ''' no violations, it returns a new empty cSignatureImage rather than Nothing.
    ''' </summary>
    Private ReadOnly Property CurrentParticipantSignature() As cSignatureImage
        Get
            Dim signature As New cSignatureImage
            If Me._presenter.CurrentParticipant.cParticipantViolationList.Count > 0 Then

                If Me._presenter.CurrentBenefitFamily.cSignatureImageList IsNot Nothing Then
                    For Each item As cSignatureImage In Me._presenter.CurrentBenefitFamily.cSignatureImageList
                        If item.ID = Me._presenter.CurrentParticipant.CurrentParticipantViolation.SI_ID Then
                            signature = item
                        End If
                    Next
                End If
            End If

            Return signature
        End Get
    End Property

    ''' <summary>
    ''' Shows who last changed the violations and when, taken from the row with the latest ModifyDt.
    ''' currdate starts as Date.MinValue, so any real date beats it. Of two rows with different
    ''' ModifyDt, the later one supplies the labels; on a tie the earlier row in the list is kept.
    ''' An empty list leaves both labels blank.
    ''' </summary>
    Private Sub PopulateModDateAndUser()
        Dim index As Integer = 0
        Dim name As String = String.Empty
        Dim currdate As Date = Nothing
        Dim modifiedDate As String = String.Empty
        For index = 0 To Me.bsViolations.Count - 1
            Dim violation As cParticipantViolation = CType(bsViolations.Item(index), cParticipantViolation)
            If violation.ModifyDt > currdate Then
                currdate = violation.ModifyDt
                name = violation.ModifiedUserName
                modifiedDate = violation.ModifiedDate

            End If
        Next
        Me.lblmodifiedDate.Text = modifiedDate
        Me.lblModifiedUser.Text = name
    End Sub
    ''' <summary>
    ''' Refreshes the participant header through the base class's BindParticipantData.
    ''' </summary>
    Public Sub BindParticipantHeaderData() Implements IParticipantViolations.BindParticipantHeaderData
        BindParticipantData()
    End Sub

#Region "Binding Source Events"

    ''' <summary>
    ''' When the participant changes after binding is complete, this reapplies the disqualify state
    ''' and access rights and refreshes the last-modified labels. Nothing runs without a current
    ''' participant or while BindData is in progress.
    ''' </summary>
    Private Sub bsParticipant_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsParticipant.PositionChanged

        If Not Me.bsParticipant.Current Is Nothing And _bBindData Then
            DisableSanction()
            SetAccess()
            PopulateModDateAndUser()
        End If
    End Sub

#End Region

#Region "Behavior"

    ''' <summary>
    ''' The add-row handlers call this first, so focus leaves the grid before the row being edited
    ''' is validated.
    ''' </summary>
    Public Sub SetFocus() Implements IParticipantViolations.SetFocus
        Me.txtFocus.Focus()
    End Sub

    ''' <summary>
    ''' Adds a violation row only when the row being edited passes validation. If a row is in edit
    ''' (RowEditing &gt; -1), the presenter validates that edit item and the whole page is
    ''' revalidated. An invalid row keeps the cursor on its type column instead of adding a new row.
    ''' Either way, the type cell of the current row is put into edit mode.
    ''' </summary>
    Private Sub btnViolationsAddRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViolationsAddRow.Click
        Me.SetFocus()
        If Not Me.CurrentParticipantViolation Is Nothing Then
            If grdViolations.RowEditing > -1 Then
                Me.grdViolations.RowValid = Me._presenter.ValidateViolations(grdViolations.CurrentEditItem(Of cParticipantViolation))

                'revalidate all of the tabs that are relying on Participant Violations
                Me._presenter.Validate()
            End If
        End If

        If Me.grdViolations.RowValid Then
            Me.bsViolations.AddNew()
            ' After AddNew, CurrentRow is the new row, so editing starts on its type cell.
            Me.grdViolations.CurrentCell = Me.grdViolations(colViolationType.Index, Me.grdViolations.CurrentRow.Index)

        Else
            Me.grdViolations.CurrentCell = Me.grdViolations(colViolationType.Index, Me.grdViolations.CurrentRow.Index)

        End If

        ' BeginEdit(True) selects the cell's whole contents.
        Me.grdViolations.BeginEdit(True)

    End Sub

    ''' <summary>
    ''' Deletes the selected violation after the presenter's confirmation prompt, and does nothing
    ''' when the list is empty or no row is selected.
    ''' </summary>
    Private Sub btnViolationsRemoveRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViolationsRemoveRow.Click

        'Make sure there's at least one row on the grid
        If Me.bsViolations.Count > 0 Then

            If Not Me.CurrentParticipantViolation Is Nothing Then

                Dim currentItem As cParticipantViolation = Me.CurrentParticipantViolation

                If Me._presenter.ConfirmDeletion("Participant Violation") Then
                    _bBindData = False

                    'Remove item on screen
                    DirectCast(Me.bsParticipant.Current, cParticipant).cParticipantViolationDeletedList.Add(currentItem)
                    ' _bBindData is False during this call, so the resulting ListChanged does not
                    ' validate while the list is changing.
                    bsViolations.Remove(currentItem)
                    _bBindData = True
                    ' The row that was invalid may have been the one deleted, so the grid is reset
                    ' to valid and the presenter then recomputes navigation and page validity.
                    Me.grdViolations.RowValid = True


                    Me._presenter.ClearMessages("violations")
                    Me.NavigatorControl.EnableNavigation = Me._presenter.ValidViolations And Me._presenter.ValidSanctions
                    Me.bngPrimary.EnableNavigation = Me._presenter.ValidViolations And Me._presenter.ValidSanctions
                    Me._presenter.Validate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like the violations add handler, but validates the sanction being edited before adding
    ''' a sanction row.
    ''' </summary>
    Private Sub btnSanctionsAddRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSanctionsAddRow.Click
        Me.SetFocus()

        If Not Me.CurrentParticipantSanction Is Nothing Then

            If grdSanctions.RowEditing > -1 Then

                Me.grdSanctions.RowValid = Me._presenter.ValidateSanctions(grdSanctions.CurrentEditItem(Of cParticipantSanction))

                'revalidate all of the tabs that are relying on Participant Sanctions
                Me._presenter.Validate()
            End If

        End If
        If Me.grdSanctions.RowValid Then

            Me.bsSanctions.AddNew()
            Me.grdSanctions.CurrentCell = Me.grdSanctions(colSanctionType.Index, Me.grdSanctions.CurrentRow.Index)

        Else
            Me.grdSanctions.CurrentCell = Me.grdSanctions(colSanctionType.Index, Me.grdSanctions.CurrentRow.Index)

        End If

        Me.grdSanctions.BeginEdit(True)
    End Sub

    ''' <summary>
    ''' Deletes the selected sanction after confirmation, together with its unsaved signature image,
    ''' and records it in the participant's deleted sanctions list.
    ''' </summary>
    Private Sub btnSanctionsRemoveRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSanctionsRemoveRow.Click

        'Make sure there's at least one row on the grid
        If Me.bsSanctions.Count > 0 Then

            If Not Me.CurrentParticipantSanction Is Nothing Then

                Dim currentItem As cParticipantSanction = Me.CurrentParticipantSanction

                If Me._presenter.ConfirmDeletion("Participant Sanction") Then
                    ' Must run before the removal, while the current sanction still holds the
                    ' SI_ID used for the lookup.
                    DeleteSignatureImage()
                    _bBindData = False

                    'Remove item on screen
                    DirectCast(Me.bsParticipant.Current, cParticipant).cParticipantSanctionDeletedList.Add(currentItem)
                    bsSanctions.Remove(currentItem)
                    _bBindData = True
                    Me.grdSanctions.RowValid = True


                    Me._presenter.ClearMessages("sanctions")
                    Me.NavigatorControl.EnableNavigation = Me._presenter.ValidViolations And Me._presenter.ValidSanctions
                    Me.bngPrimary.EnableNavigation = Me._presenter.ValidViolations And Me._presenter.ValidSanctions
                    Me._presenter.Validate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Captures a signature for the selected sanction from the signature pad. The family's output
    ''' language is used, falling back to the literal "ENGL" when it is empty.
    ''' </summary>
    Private Sub btnSignature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSignature.Click

        Dim langcd As String

        Dim response As SignatureResponse

        If String.IsNullOrEmpty(Me._presenter.CurrentBenefitFamily.OutputLanguageCd) Then
            langcd = "ENGL"
        Else
            langcd = Me._presenter.CurrentBenefitFamily.OutputLanguageCd
        End If

        ' Builds a request of signature type "SANC" and sends it to the pad through the presenter.
        response = _presenter.GetSignatureFromPad(GetSignatureRequest("SANC", langcd))
        ' Success means a response came back with a blank ErrorMessage; anything else falls to the
        ' Else branch, which disables the button.
        If response IsNot Nothing AndAlso String.IsNullOrWhiteSpace(response.ErrorMessage) Then

            'save the image
            Me._presenter.SaveSignature(Me.CurrentParticipantSanction, response)

            ' With a sanction selected, the button is disabled after one capture and the
            ' Disqualify button is recomputed from the sanction start dates. Without one, signing
            ' stays available and Disqualify is turned off.
            If Me.CurrentParticipantSanction IsNot Nothing Then

                btnSignature.Enabled = False
                DisableSanctionOnSignatureClick()
            Else

                btnSignature.Enabled = True
                btnSanctionsDisqualify.Enabled = False
            End If
        Else

            'If the error message cannot be shown disable the button
            btnSignature.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Builds a signature-pad request that is not embedded and has no pad text. The person-type
    ''' list starts with an empty entry and the head-of-household label, and gets "Proxy" added only
    ''' when the family has a proxy, so it ends with 2 or 3 entries.
    ''' </summary>
    Private Function GetSignatureRequest(ByVal signatureType As String, ByVal langcd As String) As SignatureRequest
        Dim signreq As New SignatureRequest
        signreq.IsEmbeddedControl = False
        signreq.SignaturePadText = String.Empty


        Dim headOfHouseHold As String = Me._presenter.HeadOfHouseHoldLabel


        ' Reuses the PersonType list if the new request already has one, otherwise creates it, so
        ' the entries below always start from an empty list.
        If signreq.PersonType Is Nothing Then
            signreq.PersonType = New ClientList(Of String)
        Else
            signreq.PersonType.Clear()
        End If

        signreq.PersonType.Add(String.Empty)
        signreq.PersonType.Add(headOfHouseHold)
        If Not Me._presenter.CurrentBenefitFamily.Proxy Is Nothing Then
            signreq.PersonType.Add("Proxy")
        End If


        signreq.LanguageCd = langcd

        signreq.SignatureType = signatureType

        ' The participant's full name, first name first, goes to the pad as the request variable.
        signreq.Variable = Me.CurrentParticipant.FullNameFirstNameFirst

        Return signreq
    End Function

    ''' <summary>
    ''' Puts the participant's first-name-first full name into the {0} placeholder of the given
    ''' pattern, for example "Signed by {0}" becomes "Signed by " followed by the name.
    ''' </summary>
    Private Function FormattedText(ByVal value As String) As String
        Return String.Format(value, Me.CurrentParticipant.FullNameFirstNameFirst)
    End Function

    ''' <summary>
    ''' Disqualifies the participant once the presenter's confirmation succeeds. It needs a current
    ''' participant, a current application and a selected sanction; if any is missing, nothing
    ''' happens.
    ''' </summary>
    Private Sub btnSanctionsDisqualify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSanctionsDisqualify.Click
        Dim disQualificationConfirmation As Boolean = Me._presenter.GetDisqualificationConfirmation()

        If disQualificationConfirmation Then
            If Me.CurrentParticipant IsNot Nothing AndAlso Me.CurrentParticipant.CurrentApplication IsNot Nothing Then
                If Me.CurrentParticipantSanction IsNot Nothing Then
                    Dim newParticipantStatus As New cParticipantStatus(True, Me.CurrentParticipant.CurrentApplication.ID)
                    ' The status code is written padded to four characters; DisableSanction trims
                    ' it before comparing it with "D".
                    newParticipantStatus.WICStatusCd = "D   "
                    newParticipantStatus.ChangeReasonCd = "DQST"
                    ' Adding the status row is what DisableSanction then detects, so the sanctions
                    ' grid becomes edit-only and Disqualify is disabled.
                    Me.CurrentParticipant.CurrentApplication.cParticipantStatusList.Add(newParticipantStatus)
                    DisableSanction()
                    ' Re-reads the status label's first binding so the header shows the new status
                    ' at once.
                    Me.lblWICStatusData.DataBindings(0).ReadValue()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Supplies each new violation row, tied to the current participant's ID and stamped with the
    ''' presenter's CurrentStfpID.
    ''' </summary>
    Private Sub bsViolations_AddingNew(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) Handles bsViolations.AddingNew
        Dim newItem As New cParticipantViolation(Me.CurrentParticipant.ID)
        newItem.ModifyStfpID = Me._presenter.CurrentStfpID
        e.NewObject = newItem
    End Sub

    ''' <summary>
    ''' Reacts only to edits of an existing item, not to adds, removes or resets. It validates the
    ''' current violation, then takes the grid's validity from the presenter's overall
    ''' ValidViolations rather than from that single row.
    ''' </summary>
    Private Sub bsViolations_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles bsViolations.ListChanged
        If _bBindData Then

            If e.ListChangedType = ListChangedType.ItemChanged Then

                'validate the current item and revalidate the grid & page
                Me._presenter.ValidateViolations(Me.CurrentParticipantViolation)


                Me.grdViolations.RowValid = Me._presenter.ValidViolations
                Me.NavigatorControl.EnableNavigation = Me._presenter.ValidViolations And Me._presenter.ValidSanctions
                Me.bngPrimary.EnableNavigation = Me._presenter.ValidViolations And Me._presenter.ValidSanctions
                Me._presenter.Validate()

            End If

        End If
    End Sub

    Private Sub bsViolations_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsViolations.PositionChanged
        If _bBindData Then

        End If
    End Sub

    ''' <summary>
    ''' Validates the selected violation whenever a cell starts editing, and refreshes navigation
    ''' and page validity.
    ''' </summary>
    Private Sub grdViolations_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdViolations.EditingControlShowing
        If _bBindData Then
            Me.grdViolations.RowValid = Me._presenter.ValidateViolations(Me.CurrentParticipantViolation)
            Me.NavigatorControl.EnableNavigation = Me._presenter.ValidViolations And Me._presenter.ValidSanctions
            Me.bngPrimary.EnableNavigation = Me._presenter.ValidViolations And Me._presenter.ValidSanctions
            Me._presenter.Validate()
        End If

        ' The editing combo gets only active codes. A cell whose code has Status "D" cannot keep
        ' it and falls back to the first active entry; a cell with no code stays without one.
        If TypeOf (Me.grdViolations.EditingControl) Is ComboBox Then
            Dim combo As ComboBox = CType(Me.grdViolations.EditingControl, ComboBox)
            Dim code As cCode
            Select Case Me.grdViolations.CurrentCell.ColumnIndex
                Case Me.colViolationType.Index
                    ' The selected code is captured first, because replacing the combo's
                    ' DataSource resets its selection.
                    code = CType(combo.SelectedItem, cCode)
                    combo.DataSource = Me._presenter.ViolationTypeActive
                    If code Is Nothing OrElse code.Status <> "D" Then
                        combo.SelectedItem = code
                    Else
                        ' Index 0 is the first entry of the active-only list.
                        combo.SelectedIndex = 0
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Supplies each new sanction row, tied to the current participant's ID and stamped with the
    ''' presenter's CurrentStfpID.
    ''' </summary>
    Private Sub bsSanctions_AddingNew(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) Handles bsSanctions.AddingNew
        Dim newItem As New cParticipantSanction(Me.CurrentParticipant.ID)
        newItem.ModifyStfpID = Me._presenter.CurrentStfpID
        e.NewObject = newItem
    End Sub

    ''' <summary>
    ''' On an edit to an existing sanction, this validates the current row and updates the
    ''' signature, disqualify and navigation state.
    ''' </summary>
    Private Sub bsSanctions_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles bsSanctions.ListChanged
        If _bBindData Then
            If e.ListChangedType = ListChangedType.ItemChanged Then

                Me.grdSanctions.RowValid = Me._presenter.ValidateSanctions(Me.CurrentParticipantSanction)


                ' Signing is possible whenever a sanction row is selected.
                Me.btnSignature.Enabled = CurrentParticipantSanction IsNot Nothing

                ' Disqualify needs three things: valid sanctions, a sanction of type DISQ that
                ' starts today, and a participant who is active or pending.
                Me.btnSanctionsDisqualify.Enabled = Me._presenter.ValidSanctions AndAlso IsValidParticipantSanction() AndAlso ParticipantStatus()


                Me.NavigatorControl.EnableNavigation = Me._presenter.ValidViolations And Me._presenter.ValidSanctions
                Me.bngPrimary.EnableNavigation = Me._presenter.ValidViolations And Me._presenter.ValidSanctions
                Me._presenter.Validate()
            End If

        End If
    End Sub

    Private Sub bsSanctions_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsSanctions.PositionChanged
        If _bBindData Then

        End If
    End Sub

    ''' <summary>
    ''' Runs the same refresh as the sanctions ListChanged handler, but Disqualify follows the
    ''' validity of the current row instead of the presenter's ValidSanctions.
    ''' </summary>
    Private Sub grdSanctions_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdSanctions.EditingControlShowing
        If _bBindData Then
            Dim rowValid As Boolean = Me._presenter.ValidateSanctions(Me.CurrentParticipantSanction)

            Me.grdSanctions.RowValid = rowValid

            Me.btnSanctionsDisqualify.Enabled = rowValid AndAlso IsValidParticipantSanction() AndAlso ParticipantStatus()

            Me.btnSignature.Enabled = CurrentParticipantSanction IsNot Nothing


            Me.NavigatorControl.EnableNavigation = Me._presenter.ValidViolations And Me._presenter.ValidSanctions
            Me.bngPrimary.EnableNavigation = Me._presenter.ValidViolations And Me._presenter.ValidSanctions
            Me._presenter.Validate()

        End If

        ' Like the violation type column, the sanction type combo is switched to active codes
        ' only. A code with status "D" is replaced by the first active entry, and an empty cell
        ' stays empty.
        If TypeOf (Me.grdSanctions.EditingControl) Is ComboBox Then
            Dim combo As ComboBox = CType(Me.grdSanctions.EditingControl, ComboBox)
            Dim code As cCode
            Select Case Me.grdSanctions.CurrentCell.ColumnIndex
                Case Me.colSanctionType.Index
                    code = CType(combo.SelectedItem, cCode)
                    combo.DataSource = Me._presenter.SanctionTypeActive
                    If code Is Nothing OrElse code.Status <> "D" Then
                        combo.SelectedItem = code
                    Else
                        combo.SelectedIndex = 0
                    End If
            End Select
        End If
    End Sub
#End Region

#Region "properties"

    ''' <summary>
    ''' Returns the sanction row the binding source is on, or Nothing when the source has been
    ''' cleared by PrepareToClose or has no current row.
    ''' </summary>
    Public ReadOnly Property CurrentParticipantSanction() As cParticipantSanction Implements IParticipantViolations.CurrentParticipantSanction
        Get
            Dim Sanction As cParticipantSanction = Nothing
            If Not bsSanctions Is Nothing Then
                If Not bsSanctions.Current Is Nothing Then
                    Sanction = CType(bsSanctions.Current, cParticipantSanction)
                End If
            End If
            Return Sanction
        End Get
    End Property

    ''' <summary>
    ''' Returns the violation row the binding source is on, or Nothing when the source has been
    ''' cleared or has no current row.
    ''' </summary>
    Public ReadOnly Property CurrentParticipantViolation() As cParticipantViolation Implements IParticipantViolations.CurrentParticipantViolation
        Get
            Dim Violation As cParticipantViolation = Nothing
            If Not bsViolations Is Nothing Then
                If Not bsViolations.Current Is Nothing Then
                    Violation = CType(bsViolations.Current, cParticipantViolation)
                End If
            End If
            Return Violation
        End Get
    End Property

#End Region

#Region "Accessibility"


    ''' <summary>
    ''' Access rights are applied once the form is shown, and initial focus then goes to the
    ''' add-violation button.
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        SetAccess()
        MyBase.OnShown(e)

        'set initial focus
        Me.btnViolationsAddRow.Focus()
    End Sub

    ''' <summary>
    ''' Reads the add, edit and delete rights for "AC Participant Violations" at the family's local
    ''' agency and clinic; with no access record, all three are False. The same rights go to both
    ''' grids, and the edit right drives toggleReadOnly. DisableSanction runs only when there is a
    ''' participant and an edit right, so it can re-enable sanction buttons that toggleReadOnly
    ''' turned off.
    ''' </summary>
    Private Sub SetAccess()
        Dim access As IUnitAccess = Me._presenter.GetAccess("AC Participant Violations", _presenter.CurrentBenefitFamily.LocalAgencyId, _presenter.CurrentBenefitFamily.ClinicId)
        If Not access Is Nothing Then
            _canAdd = access.CanAdd
            _canEdit = access.CanEdit
            _canDelete = access.CanDelete
        Else
            _canAdd = False
            _canEdit = False
            _canDelete = False

        End If

        Me.grdSanctions.SetSecurity(_canAdd, _canEdit, _canDelete)
        Me.grdViolations.SetSecurity(_canAdd, _canEdit, _canDelete)
        toggleReadOnly(_canEdit)

        If Not CurrentParticipant Is Nothing AndAlso _canEdit Then
            DisableSanction()
        End If

    End Sub

    ''' <summary>
    ''' Reads the participant entity's CurrentParticipantSanction, not the grid's current row. It is
    ''' True only when that sanction starts today and its type, trimmed and compared without case,
    ''' is "DISQ". For example, "disq " starting today gives True, but the same sanction starting
    ''' yesterday gives False.
    ''' </summary>
    Private Function IsValidParticipantSanction() As Boolean

        Dim ValidBoolean As Boolean = False
        Dim sanction As cParticipantSanction = Nothing

        If Not CurrentParticipant Is Nothing Then
            sanction = CurrentParticipant.CurrentParticipantSanction
            If Not sanction Is Nothing Then
                ValidBoolean = sanction.StartDt.Date.Equals(Date.Now.Date) AndAlso sanction.SanctionTypeCd.Trim.Equals("DISQ", StringComparison.CurrentCultureIgnoreCase)
            End If
        End If

        Return ValidBoolean
    End Function

    ''' <summary>
    ''' Applies the edit right to the grids, the comment box and the buttons. Without a participant,
    ''' the comment box is read-only and the buttons are off whatever the right.
    ''' </summary>
    Private Sub toggleReadOnly(ByVal value As Boolean)


        Me.grdSanctions.ReadOnly = Not value
        Me.grdViolations.ReadOnly = Not value

        If Not Me.CurrentParticipant Is Nothing Then
            Me.txtComments.ReadOnly = Not value
        Else
            Me.txtComments.ReadOnly = True
        End If

        ' Disqualify also requires that the participant is not already disqualified, a DISQ
        ' sanction starting today, and an active or pending status.
        Me.btnSanctionsDisqualify.Enabled = value AndAlso Not Me.CurrentParticipant Is Nothing AndAlso Not CurrentParticipant.IsDisqualifiedStatus AndAlso IsValidParticipantSanction() AndAlso ParticipantStatus()
        Me.btnSanctionsAddRow.Enabled = value AndAlso Not Me.CurrentParticipant Is Nothing AndAlso Not CurrentParticipant.IsDisqualifiedStatus
        Me.btnSanctionsRemoveRow.Enabled = value AndAlso Not Me.CurrentParticipant Is Nothing AndAlso Not CurrentParticipant.IsDisqualifiedStatus AndAlso Not Me.CurrentParticipantSanction Is Nothing
        Me.btnSignature.Enabled = value AndAlso Not Me.CurrentParticipant Is Nothing AndAlso Not Me.CurrentParticipantSanction Is Nothing


        Me.btnViolationsAddRow.Enabled = value AndAlso Not Me.CurrentParticipant Is Nothing
        Me.btnViolationsRemoveRow.Enabled = value AndAlso Not Me.CurrentParticipant Is Nothing AndAlso Not Me.CurrentParticipantViolation Is Nothing

        ' Clearing the notice boxes raises their CheckedChanged handlers for any box that was
        ' checked; these clear the flags and rerun ValidatePrintData, which turns Print off.
        Me.chkNoticeDisqualilfication.Checked = False
        Me.chkNoticeofProgramViolation.Checked = False
        Me.chkReturnLocalAgency.Checked = False

        ' The food-benefit box, the notice boxes and the date pickers depend only on having a
        ' participant, not on the edit right.
        If Me.CurrentParticipant Is Nothing Then

            Me.chkFoodBenefits.Enabled = False
            Me.chkNoticeDisqualilfication.Enabled = False
            Me.chkNoticeofProgramViolation.Enabled = False
            Me.chkReturnLocalAgency.Enabled = False
            Me.dtmStartDate.ReadOnly = True
            Me.dtmEndDate.ReadOnly = True

        Else

            Me.chkFoodBenefits.Enabled = True
            Me.chkNoticeDisqualilfication.Enabled = True
            Me.chkNoticeofProgramViolation.Enabled = True
            Me.chkReturnLocalAgency.Enabled = True
            Me.dtmStartDate.ReadOnly = False
            Me.dtmEndDate.ReadOnly = False

        End If

    End Sub

    ''' <summary>
    ''' Locks the sanctions grid to edit-only once the current application has a status with code
    ''' "D"; otherwise it re-enables add, remove (when rows exist) and Disqualify.
    ''' CurrentParticipant is dereferenced without a check, so callers need a current participant.
    ''' With no current application, nothing changes.
    ''' </summary>
    Private Sub DisableSanction()

        'Check WIC Status and readonly the form is required
        If Not CurrentParticipant.CurrentApplication Is Nothing Then

            Dim HashTablevalues As New Hashtable
            HashTablevalues.Add("App_Id", CurrentParticipant.CurrentApplication.ID)
            HashTablevalues.Add("WICStatusCd", "D")
            Dim currentParticipantStatus As cParticipantStatus = CurrentParticipant.CurrentApplication.cParticipantStatusList.FindFirstInTheList(HashTablevalues)
            If Not currentParticipantStatus Is Nothing Then
                If currentParticipantStatus.WICStatusCd.Trim().Equals("D") Then
                    ' No adding or deleting of sanctions after disqualification; existing rows can
                    ' still be edited.
                    Me.grdSanctions.SetSecurity(False, True, False)
                    Me.btnSanctionsDisqualify.Enabled = False
                End If
            Else

                Me.grdSanctions.AddRowButton.Enabled = True
                Me.grdSanctions.RemoveRowButton.Enabled = (Me.grdSanctions.RowCount > 0)
                ' With no "D" status, Disqualify follows the DISQ-today sanction check and the
                ' active or pending status.
                Me.btnSanctionsDisqualify.Enabled = (IsValidParticipantSanction() AndAlso ParticipantStatus())

            End If
        End If

    End Sub

    ''' <summary>
    ''' Works like DisableSanction, but without a "D" status it enables Disqualify when any sanction
    ''' in the grid starts today, of any type, and the participant is active or pending.
    ''' </summary>
    Private Sub DisableSanctionOnSignatureClick()


        'Check WIC Status and readonly the form is required
        If Not CurrentParticipant.CurrentApplication Is Nothing Then

            Dim HashTablevalues As New Hashtable
            HashTablevalues.Add("App_Id", CurrentParticipant.CurrentApplication.ID)
            HashTablevalues.Add("WICStatusCd", "D")
            Dim currentParticipantStatus As cParticipantStatus = CurrentParticipant.CurrentApplication.cParticipantStatusList.FindFirstInTheList(HashTablevalues)
            If Not currentParticipantStatus Is Nothing Then
                If currentParticipantStatus.WICStatusCd.Trim().Equals("D") Then
                    Me.grdSanctions.SetSecurity(False, True, False)
                    Me.btnSanctionsDisqualify.Enabled = False
                End If
            Else

                Me.grdSanctions.AddRowButton.Enabled = True
                Me.grdSanctions.RemoveRowButton.Enabled = (Me.grdSanctions.RowCount > 0)
                Me.btnSanctionsDisqualify.Enabled = False
                For Each item As cParticipantSanction In Me.bsSanctions.List

                    If item.StartDt.Date.Equals(Date.Now.Date) Then
                        Me.btnSanctionsDisqualify.Enabled = ParticipantStatus()

                        ' The first sanction starting today settles the result; when none does,
                        ' Disqualify stays off.
                        Return
                    End If
                Next

            End If
        End If

    End Sub

#End Region

#Region "Add to the Participants Restrictions Records"

    ''' <summary>
    ''' Adds a benefit restriction for the current participant only when comments were entered,
    ''' storing the comment and the food-benefit checkbox. The presenter updates the family alerts
    ''' whether or not a record was added.
    ''' </summary>
    Public Sub AddParticipantBenefitRestriction() Implements IParticipantViolations.AddParticipantBenefitRestriction
        Dim strComment As String = String.Empty
        If Not String.IsNullOrEmpty(txtComments.Text) Then
            Dim benefitRestriction As New cParticipantBenefitRestriction(CurrentParticipant.ID, True)

            ' Comments are cut to their first 800 characters, so a 1000-character entry is stored
            ' as 800.
            If txtComments.Text.Length > 800 Then
                strComment = txtComments.Text.Substring(0, 800)
            Else
                strComment = txtComments.Text
            End If
            benefitRestriction.NoFoodIn = chkFoodBenefits.Checked
            benefitRestriction.Comment = strComment

            Me.CurrentParticipant.cParticipantBenefitRestrictionList.Add(benefitRestriction)

        End If
        Me._presenter.UpdateFamilyAlerts(CSViewModule.Enumerations.FamilyAlertUpdateData.ParticipantBenefitRestriction)

    End Sub

#End Region

#Region "Printing Option"

    ''' <summary>
    ''' Copies the notice selection and the date-only values of both pickers into the shared print
    ''' object and returns it. NoticeSelected also updates the required markers on the date labels.
    ''' </summary>
    Public Function GetParticipantViolationPrint() As ParticipantViolationPrint Implements IParticipantViolations.GetParticipantViolationPrint

        Me.participationViolationPrint.NoticeSelected = NoticeSelected()
        Me.participationViolationPrint.StartDate = Me.dtmStartDate.Value.Date
        Me.participationViolationPrint.EndDate = Me.dtmEndDate.Value.Date
        Return participationViolationPrint

    End Function

    ''' <summary>
    ''' Refreshes the shared print object the same way as GetParticipantViolationPrint, then returns
    ''' the presenter's verdict on those options.
    ''' </summary>
    Private Function ValidatePrintOptions() As Boolean

        Me.participationViolationPrint.NoticeSelected = NoticeSelected()
        Me.participationViolationPrint.StartDate = Me.dtmStartDate.Value.Date
        Me.participationViolationPrint.EndDate = Me.dtmEndDate.Value.Date

        Return Me._presenter.ValidatePrintingOptions(Me.participationViolationPrint)

    End Function

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        PrintRequestForm()
    End Sub

    Private Function GetValues() As Generic.Dictionary(Of Object, Object)
        Dim parameters As New Generic.Dictionary(Of Object, Object)

        If Not _blnReturnAgencyClicked Then
            parameters.Add("@blnReturnChecked", "N")
            parameters.Add("@FFLocalAgencyID", 0)
        Else
            parameters.Add("@FFLocalAgencyID", Me._presenter.GetLocalAgencyNumber())
            parameters.Add("@blnReturnChecked", "Y")
        End If

        parameters.Add("@BFam_ID", Me._presenter.BenefitFamilyID)
        parameters.Add("@StartDt", Me.dtmStartDate.Value.ToShortDateString)
        parameters.Add("@EndDt", Me.dtmEndDate.Value.ToShortDateString)
        parameters.Add("@Part_Id", CurrentParticipant.ID)

        Return parameters
    End Function

    ''' <summary>
    ''' Generates the selected notices while keyboard and mouse input is locked. The Finally block
    ''' always unlocks input, and Throw rethrows any exception unchanged.
    ''' </summary>
    Public Sub PrintRequestForm()
        Dim blnNoticeDisqualification As Boolean
        Dim blnNoticeViolation As Boolean
        Dim LanguageCd As Integer

        Try
            Me._presenter.LockKeyBoardAndMouse(True)

            Dim parameters As Generic.Dictionary(Of Object, Object) = GetValues()
            LanguageCd = Me._presenter.GetLanguageCode()
            blnNoticeDisqualification = Me._blnNoticeDisqualificationSelected
            blnNoticeViolation = Me._blnNoticeViolationSelected
            ' Nothing prints unless the presenter's callChecksave returns True.
            If Me._presenter.callChecksave() = True Then
                ' Each checked notice produces one report in English or Spanish, depending on the
                ' language code, so both notices can print in one run; any other language code
                ' produces no report.
                If blnNoticeDisqualification Then
                    If LanguageCd = WICLanguageCd.English Then
                        Me._presenter.GenerateReport(ReportCodes.NoticeofDisqualificationEnglish, parameters, "Notice of Disqualification")

                    ElseIf LanguageCd = WICLanguageCd.Spanish Then
                        Me._presenter.GenerateReport(ReportCodes.NoticeofDisqualificationSpanish, parameters, "Notice of Disqualification")
                    End If
                End If
                If blnNoticeViolation Then
                    If LanguageCd = WICLanguageCd.English Then
                        Me._presenter.GenerateReport(ReportCodes.NoticeofViolationEnglish, parameters, "Notice of Violation")

                    ElseIf LanguageCd = WICLanguageCd.Spanish Then
                        Me._presenter.GenerateReport(ReportCodes.NoticeofViolationSpanish, parameters, "Notice of Violation")
                    End If

                End If
            End If
        Catch ex As Exception
            Throw
        Finally
            Me._presenter.LockKeyBoardAndMouse(False)
        End Try

    End Sub

    ''' <summary>
    ''' Participant-header changes need no extra work here; participant changes are handled in
    ''' bsParticipant_PositionChanged.
    ''' </summary>
    Protected Overrides Sub ParticipantHeaderCurrentChanged()

    End Sub

    ''' <summary>
    ''' Keeps _blnReturnAgencyClicked equal to the checkbox state for GetValues.
    ''' </summary>
    Private Sub chkReturnLocalAgency_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReturnLocalAgency.CheckedChanged
        If Me.chkReturnLocalAgency.Checked Then

            _blnReturnAgencyClicked = True
        Else

            _blnReturnAgencyClicked = False
        End If
    End Sub


    ''' <summary>
    ''' Records the disqualification-notice choice, then re-evaluates whether Print can be enabled.
    ''' </summary>
    Private Sub chkNoticeDisqualilfication_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNoticeDisqualilfication.CheckedChanged
        If Me.chkNoticeDisqualilfication.Checked Then
            _blnNoticeDisqualificationSelected = True
        Else
            _blnNoticeDisqualificationSelected = False
        End If
        ValidatePrintData()

    End Sub

    ''' <summary>
    ''' Records the violation-notice choice, then re-evaluates whether Print can be enabled.
    ''' </summary>
    Private Sub chkNoticeofProgramViolation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNoticeofProgramViolation.CheckedChanged
        If Me.chkNoticeofProgramViolation.Checked Then
            _blnNoticeViolationSelected = True
        Else
            _blnNoticeViolationSelected = False
        End If
        ValidatePrintData()

    End Sub

    ''' <summary>
    ''' Leaving either date picker re-checks the print options against the new date.
    ''' </summary>
    Private Sub dtmEndDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtmEndDate.Validated
        ValidatePrintData()
    End Sub

    Private Sub dtmStartDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtmStartDate.Validated
        ValidatePrintData()
    End Sub

    ''' <summary>
    ''' Has a side effect: when at least one notice is checked, it marks the start and end date
    ''' labels as required, and otherwise it clears that mark.
    ''' </summary>
    Private Function NoticeSelected() As Boolean
        Dim noticeSelect As Boolean = False
        If Me.chkNoticeDisqualilfication.Checked OrElse Me.chkNoticeofProgramViolation.Checked Then

            noticeSelect = True

            Me.extbase.SetRequired(Me.lblStartDate, True)
            Me.extbase.SetRequired(Me.lblEndDate, True)
        Else

            Me.extbase.SetRequired(Me.lblStartDate, False)
            Me.extbase.SetRequired(Me.lblEndDate, False)
        End If

        Return noticeSelect
    End Function

    ''' <summary>
    ''' Print is enabled only when a notice is selected and the presenter accepts the options. With
    ''' no notice selected, ValidatePrintOptions still runs so the print object and required markers
    ''' stay current, but Print stays off. The page is then revalidated in either case.
    ''' </summary>
    Private Sub ValidatePrintData()
        Dim valid As Boolean

        If Me.NoticeSelected Then
            valid = Me.ValidatePrintOptions()

            Me.btnPrint.Enabled = valid

        Else

            Me.ValidatePrintOptions()
            Me.btnPrint.Enabled = False

        End If

        Me._presenter.Validate()

    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' True only for a participant whose status is active or pending; any other status, or no
    ''' participant, gives False.
    ''' </summary>
    Private Function ParticipantStatus() As Boolean
        Dim enableDisqualifySanctionStatus As Boolean = False
        If Me.CurrentParticipant IsNot Nothing Then
            If Me.CurrentParticipant.IsActiveStatus OrElse Me.CurrentParticipant.IsPendingStatus Then
                enableDisqualifySanctionStatus = True
            End If
        End If
        Return enableDisqualifySanctionStatus

    End Function

#End Region

    ''' <summary>
    ''' Detaches both grids from their binding sources before a save; BindData attaches them again.
    ''' </summary>
    Public Sub PrepareToSave() Implements IParticipantViolations.PrepareToSave
        Me.grdSanctions.DataSource = Nothing
        Me.grdViolations.DataSource = Nothing
    End Sub
End Class
