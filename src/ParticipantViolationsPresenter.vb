Option Strict On
#Region "Option Strict On"

#End Region

#Region "References"
Imports TALMEBEX.Infrastructure
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.CSViewModule
Imports System.Text
Imports System.Windows.Forms
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.Services
Imports TALMEBEX.SystemParameterController.Interface.Services
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.Services
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.CodeController.Interface.Services
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.UIOutPutController.Interface.Services
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports System.Drawing
Imports TALMEBEX.SignatureCaptureController.Interface.Services
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom
Imports TALMEBEX.SystemAdminCSProxyService
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects
Imports TALMEBEX.SignatureCaptureController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
#End Region

''' <summary>
''' This is presenter class for Participant Violations screen
''' </summary>
''' <remarks></remarks>
Public Class ParticipantViolationsPresenter
    Inherits CSViewModule.ClinicServicePresenter(Of IParticipantViolations)

#Region " Private Member "

    Private _translator As IEntityTranslatorService
    Private _serviceDataModule As IClinicServicesDataModuleService
    Private _systemParmService As ISystemParameterService
    Private _laClinicController As ILocalAgencyService
    Private _clinicList As New ClientList(Of cClinicList)

    Private _strErrormsg As StringBuilder
    Private _codeService As ICodeService

    Private _violationType As ClientList(Of cCode)
    Private _sanctionType As ClientList(Of cCode)

    Private _loginService As ILoginService

    Private _sysParamsService As ISystemParameterService

    Private _systemAdminClinicService As ISystemAdminClinicService
    Private _sppID As Guid
    Private _userText As String
    ''' <summary>
    ''' HeadOfHouseHoldLabel reads this field, which is set through SystemParameterService and
    ''' not through SystemParmService.
    ''' </summary>
    Private _systemParamService As ISystemParameterService
    Private _signatureService As ISignatureCaptureService

    Private _allValidationResults As New ClientList(Of ValidationResults)
    Private _violationsValidationResults As ValidationResults
    Private _sanctionsValidationResults As ValidationResults
#End Region

#Region "Default Constructor Actions"

    ''' <summary>
    ''' Default constructor for the ParticipantViolationsPresenter class.
    ''' </summary>
    ''' <param name="service">The service object passed in.</param>
    ''' <remarks></remarks>
    Public Sub New(<ServiceDependency()> ByVal service As IClinicServicesDataModuleService,
                   <ServiceDependency()> ByVal translator As IEntityTranslatorService)
        ' The constructor receives only these two services. Services injected through
        ' properties are set by CAB after construction, so they are still Nothing here.
        _serviceDataModule = service
        Me._translator = translator
    End Sub

#End Region

#Region " Services "

#Region " System Parms Service"

    ''' <summary>
    ''' System Parms Service
    ''' </summary>
    ''' <value>System Parms Service</value>
    ''' <remarks></remarks>
    <ServiceDependency()>
    Public WriteOnly Property SystemParmService() As ISystemParameterService
        Set(ByVal value As ISystemParameterService)
            _systemParmService = value
        End Set
    End Property

#End Region

#Region " System Admin Clinic Service"

    ''' <summary>
    ''' System Admin Clinic Service
    ''' </summary>
    ''' <value>System Admin Clinic Service object</value>
    ''' <remarks></remarks>
    <ServiceDependency()> _
    Public WriteOnly Property SystemAdminClinicService() As ISystemAdminClinicService
        Set(ByVal Value As ISystemAdminClinicService)
            _systemAdminClinicService = Value
        End Set
    End Property

#End Region

#Region " Code Service"

    ''' <summary>
    ''' Code service
    ''' </summary>
    ''' <value>Code service object</value>
    ''' <remarks></remarks>
    <ServiceDependency()>
    Public WriteOnly Property CodeService() As ICodeService
        Set(ByVal value As ICodeService)
            _codeService = value
        End Set
    End Property

#End Region

#Region " Login Service"

    ''' <summary>
    ''' Login service
    ''' </summary>
    ''' <value>Login service</value>
    ''' <remarks></remarks>
    <ServiceDependency()> _
    Public WriteOnly Property LoginService() As ILoginService
        Set(ByVal value As ILoginService)
            _loginService = value
        End Set
    End Property

#End Region

#Region " System Parameter Service"

    ''' <summary>
    ''' System Parameter service
    ''' </summary>
    ''' <value>System Parameter service</value>
    ''' <remarks></remarks>
    <ServiceDependency()>
    Public WriteOnly Property SystemParameterService() As ISystemParameterService
        Set(ByVal value As ISystemParameterService)
            _systemParamService = value
        End Set
    End Property

#End Region

#Region " Local Agency Service"

    ''' <summary>
    ''' Local Agency Service
    ''' </summary>
    ''' <value>Local Agency Service </value>
    ''' <remarks></remarks>
    <ServiceDependency()>
    Public WriteOnly Property LAClinicCountyService() As ILocalAgencyService
        Set(ByVal value As ILocalAgencyService)
            _laClinicController = value
        End Set
    End Property

#End Region

#Region " Signature Capture Service "

    ''' <summary>
    ''' Signature capture service
    ''' </summary>
    ''' <value>Signature capture service object</value>
    ''' <remarks></remarks>
    <ServiceDependency()> _
    Public WriteOnly Property SignatureCaptureService() As ISignatureCaptureService
        Set(ByVal Value As ISignatureCaptureService)
            _signatureService = Value
        End Set
    End Property

#End Region

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Gets Benefit Family ID
    ''' </summary>
    ''' <value>Benefit Family ID</value>
    ''' <remarks></remarks>
    Public ReadOnly Property CurrentBenefitFamilyID() As Guid
        Get
            Return _serviceDataModule.BenefitFamily.ID
        End Get
    End Property

    ''' <summary>
    ''' Gets Current BenefitFamily object
    ''' </summary>
    ''' <value>Current BenefitFamily object</value>
    ''' <remarks></remarks>
    Public ReadOnly Property CurrentBenefitFamily() As cBenefitFamily
        Get
            Return _serviceDataModule.BenefitFamily
        End Get
    End Property

    ''' <summary>
    ''' Gets Current Participant object 
    ''' </summary>
    ''' <value>Current Participant object </value>
    ''' <remarks></remarks>
    Public ReadOnly Property CurrentParticipant() As cParticipant
        Get
            Return _serviceDataModule.CurrentParticipant
        End Get
    End Property

    ''' <summary>
    ''' Gets Current Stfp ID
    ''' </summary>
    ''' <value>Stfp ID</value>
    ''' <remarks></remarks>
    Public ReadOnly Property CurrentStfpID As Guid
        Get
            ' Read from the login service on every access, not cached.
            Return _loginService.GetStfpID()
        End Get
    End Property

    ''' <summary>
    ''' Gets Violation Type object
    ''' </summary>
    ''' <value>Violation Type object</value>
    ''' <remarks></remarks>
    Public ReadOnly Property ViolationType() As ClientList(Of cCode)
        Get
            ' Code list 101 is fetched once per presenter and reused, so later code changes
            ' appear only in a new presenter.
            If _violationType Is Nothing Then
                _violationType = _codeService.GetCodeList(101, True).cCodeList
            End If
            Return _violationType
        End Get
    End Property

    ''' <summary>
    ''' Gets Benefit Family ID
    ''' </summary>
    ''' <value>Benefit Family ID</value>
    ''' <remarks></remarks>
    Public ReadOnly Property BenefitFamilyID() As Guid
        Get
            Return _serviceDataModule.BenefitFamily.ID
        End Get
    End Property

    ''' <summary>
    ''' Gets Participant Benefit Restriction object
    ''' </summary>
    ''' <value>Participant Benefit Restriction object</value>
    ''' <remarks></remarks>
    Public ReadOnly Property ParticipantBenefitRestrictionList() As ClientList(Of cParticipantBenefitRestriction)
        Get
            Return _serviceDataModule.CurrentParticipant.cParticipantBenefitRestrictionList
        End Get
    End Property

    ''' <summary>
    ''' Gets Participant Violation object
    ''' </summary>
    ''' <value>Participant Violation object</value>
    ''' <remarks></remarks>
    Public ReadOnly Property ParticipantViolationList() As ClientList(Of cParticipantViolation)
        Get
            Return _serviceDataModule.CurrentParticipant.cParticipantViolationList
        End Get
    End Property

    ''' <summary>
    ''' Gets Participant Sanction object
    ''' </summary>
    ''' <value>Participant Sanction object</value>
    ''' <remarks></remarks>
    Public ReadOnly Property ParticipantSanctionList() As ClientList(Of cParticipantSanction)
        Get
            Return _serviceDataModule.CurrentParticipant.cParticipantSanctionList
        End Get
    End Property

    ''' <summary>
    ''' Gets Violation only with the status "Active" 
    ''' </summary>
    ''' <value>Active Violation </value>
    ''' <remarks></remarks>
    Public ReadOnly Property ViolationTypeActive() As ClientList(Of cCode)
        Get
            ' Returns a new list on each read, holding only codes whose Status is "A".
            Dim filteredCodeList As New ClientList(Of cCode)
            Dim SearchItems As New Hashtable
            SearchItems.Add("Status", "A")
            ViolationType.FindIntheList(SearchItems, filteredCodeList)
            Return filteredCodeList
        End Get
    End Property

    ''' <summary>
    ''' Gets Sanction Type object 
    ''' </summary>
    ''' <value>Sanction Type object</value>
    ''' <remarks></remarks>
    Public ReadOnly Property SanctionType() As ClientList(Of cCode)
        Get
            ' Code list 100 is fetched once per presenter and reused.
            If _sanctionType Is Nothing Then
                _sanctionType = _codeService.GetCodeList(100, True).cCodeList
            End If
            Return _sanctionType
        End Get
    End Property

    ''' <summary>
    ''' Gets Santion only with "Active" status
    ''' </summary>
    ''' <value>Active Sanction </value>
    ''' <remarks></remarks>
    Public ReadOnly Property SanctionTypeActive() As ClientList(Of cCode)
        Get
            ' Returns a new list on each read, holding only codes whose Status is "A".
            Dim filteredCodeList As New ClientList(Of cCode)
            Dim SearchItems As New Hashtable
            SearchItems.Add("Status", "A")
            SanctionType.FindIntheList(SearchItems, filteredCodeList)
            Return filteredCodeList
        End Get
    End Property

    ''' <summary>
    ''' Gets Signature Reason list with "Active" status
    ''' </summary>
    ''' <value>Active Signature Reason List</value>
    ''' <remarks></remarks>
    Public ReadOnly Property SignatureReasonList() As ClientList(Of cCode)
        Get
            Dim reasonForNoSignatureList As ClientList(Of cCode)
            Dim activeReasonForNoSignatureList As New ClientList(Of cCode)
            ' Unlike the violation and sanction lists, this list is fetched from the code
            ' service on every read.
            reasonForNoSignatureList = _codeService.GetCodeList(90, False).cCodeList
            Dim SearchItems As New Hashtable
            SearchItems.Add("Status", "A")
            reasonForNoSignatureList.FindIntheList(SearchItems, activeReasonForNoSignatureList)
            Return activeReasonForNoSignatureList
        End Get
    End Property

    ''' <summary>
    ''' Get Local Agencies
    ''' </summary>
    ''' <value>Local Agencies</value>
    ''' <remarks></remarks>
    Public ReadOnly Property GetLocalAgencies() As cLocalAgenciesEntity
        Get
            Return _laClinicController.GetAllLocalAgencies(False)
        End Get
    End Property

    ''' <summary>
    ''' Gets Proxy defined   
    ''' </summary>
    ''' <value>Is Proxy Defined </value>
    ''' <remarks></remarks>
    Public ReadOnly Property IsProxyDefined() As Boolean
        Get
            ' True when the current benefit family has a Proxy; BenefitFamily itself must be
            ' set.
            Return Not _serviceDataModule.BenefitFamily.Proxy Is Nothing
        End Get
    End Property


#End Region

#Region "Public Function"

    ''' <summary>
    ''' Returns UIOutput service
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetUIOutputService() As IUIOutputService
        ' Passing True makes the CAB service lookup throw when the service is not registered,
        ' instead of returning Nothing.
        Return WorkItem.Services.Get(Of IUIOutputService)(True)
    End Function

    ''' <summary>
    ''' Check the disqualification
    ''' </summary>
    ''' <param name="currentSanctionList"></param>
    ''' <remarks></remarks>
    Public Function CheckDisqualification(ByVal currentSanctionList As ClientList(Of cParticipantSanction)) As Boolean
        ' With no current application the function ends here and returns False, the default
        ' for a Boolean function.
        If Not _serviceDataModule.CurrentParticipant.CurrentApplication Is Nothing Then
            Dim participantStatus As String = _serviceDataModule.CurrentParticipant.CurrentApplication.CurrentParticipantStatus.WICStatusCd
            Dim disqualified As Boolean = False
            ' The status is trimmed and upper-cased, so " d " also counts as already
            ' disqualified.
            If String.Equals(participantStatus.Trim().ToUpper(), "D") Then
                disqualified = True
            End If
            ' A prompt can appear once for each sanction whose SanctionTypeCd is exactly
            ' "Disqualified". The flag is set whatever the user answers, because the
            ' CheckAndSave result is not used here.
            For Each participantSanction As cParticipantSanction In currentSanctionList
                If participantSanction.SanctionTypeCd = "Disqualified" Then
                    CheckAndSave()
                    disqualified = True
                End If
            Next
            Return disqualified
        End If
    End Function

    ''' <summary>
    ''' Property that gets "HeadOfHoundHold" Label
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property HeadOfHouseHoldLabel() As String
        Get
            Dim sysParam As cSystemParameter = _systemParamService.GetSystemParameter("ClinicServices.HeadofHouseholdLabelToUse")
            If Not sysParam Is Nothing Then
                ' A missing parameter and an empty value both fall back to "Endorser".
                If String.IsNullOrEmpty(sysParam.CharacterValue) Then
                    Return "Endorser"
                Else
                    Return sysParam.CharacterValue
                End If
            End If
            Return "Endorser"
        End Get
    End Property

    ''' <summary>
    ''' Determines if Violations are valid
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ValidViolations() As Boolean
        Get
            Dim bln As Boolean = True
            If Not _violationsValidationResults Is Nothing Then
                ' When nothing has been validated since the last clear or refresh, the
                ' violations count as valid.
                bln = _violationsValidationResults.IsValid
            End If
            Return bln
        End Get
    End Property

    ''' <summary>
    ''' Determines if sanctions are valid
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ValidSanctions() As Boolean
        Get
            Dim bln As Boolean = True
            If Not _sanctionsValidationResults Is Nothing Then
                ' When nothing has been validated since the last clear or refresh, the
                ' sanctions count as valid.
                bln = _sanctionsValidationResults.IsValid
            End If
            Return bln
        End Get
    End Property

    ''' <summary>
    ''' Event definition to handle event created when over age and deceased confirmations are shown
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    <EventSubscription("ShowOverAgeAndDeceased",
                        Thread:=ThreadOption.UserInterface)> _
   Public Sub OnShowingOverAgeAndDeceased(ByVal sender As Object, ByVal e As EventArgs)
        ' Runs on the UI thread by subscription, so the view can be rebound directly.
        View.BindParticipantHeaderData()
    End Sub

    ''' <summary>
    ''' Validates violations
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Validate() As Boolean
        'Clear all 
        _allValidationResults.Clear()

        If Not _violationsValidationResults Is Nothing Then
            _allValidationResults.Add(_violationsValidationResults)
        End If
        If Not _sanctionsValidationResults Is Nothing Then
            _allValidationResults.Add(_sanctionsValidationResults)
        End If

        'Printing Validation

        Dim participantViolationResults As ValidationResults = Validation.Validate(Of ParticipantViolationPrint)(View.GetParticipantViolationPrint)
        If Not participantViolationResults.IsValid Then
            _allValidationResults.Add(participantViolationResults)
        End If

        _strErrormsg = New StringBuilder()

        Dim ErrorMessageDisplayText As cErrorMessage
        ' Passing True makes the lookup throw when the error message service is not
        ' registered.
        Dim errorMessageService As IErrorMessageService = WorkItem.Services.Get(Of IErrorMessageService)(True)
        Dim errorMessages As New ClientList(Of cErrorMessage)

        For Each validationResults As ValidationResults In _allValidationResults
            ' Each entry must be a WICValidationResult, because the typed loop variable casts
            ' every result and throws on any other kind.
            For Each validationResult As WICValidationResult In validationResults
                ' The result Message holds a numeric error message ID; Convert.ToInt32 throws
                ' if it is not a number. The ID's PublicErrorDc is then filled from the result
                ' Parameters with String.Format.
                ErrorMessageDisplayText = errorMessageService.GetErrorMessage(Convert.ToInt32(validationResult.Message))
                ErrorMessageDisplayText.PublicErrorDc = String.Format(ErrorMessageDisplayText.PublicErrorDc, validationResult.Parameters)
                errorMessages.Add(ErrorMessageDisplayText)
                _strErrormsg.AppendLine(ErrorMessageDisplayText.PublicErrorDc)
            Next
        Next


        DisplayErrorMessages(_allValidationResults)

        ' Success depends only on the messages built above, so stored violation or sanction
        ' results that are valid add nothing. Save reads _strErrormsg from this run, so any
        ' message here blocks the next Save.
        Return (errorMessages.Count = 0)

    End Function

    ''' <summary>
    ''' Validates the violations
    ''' </summary>
    ''' <param name="participantViolation"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ValidateViolations(ByVal participantViolation As cParticipantViolation) As Boolean
        Dim validationResults As ValidationResults = Validation.Validate(Of cParticipantViolation)(participantViolation)
        ' Replaces the earlier result, so only the last violation validated is shown and
        ' checked by ValidViolations and Validate.
        _violationsValidationResults = validationResults

        Return validationResults.IsValid
    End Function

    ''' <summary>
    ''' Validates the sanctions
    ''' </summary>
    ''' <param name="participantSanction"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ValidateSanctions(ByVal participantSanction As cParticipantSanction) As Boolean
        Dim validationResults As ValidationResults = Validation.Validate(Of cParticipantSanction)(participantSanction)
        ' Replaces the earlier result, so only the last sanction validated is shown and
        ' checked by ValidSanctions and Validate.
        _sanctionsValidationResults = validationResults
        Return validationResults.IsValid
    End Function

    ''' <summary>
    ''' This method validates printing options
    ''' </summary>
    ''' <param name="printViolation">ParticipantViolationPrint</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function ValidatePrintingOptions(ByVal printViolation As ParticipantViolationPrint) As Boolean

        Dim validationResults As ValidationResults
        Dim allValidationResults As New ClientList(Of ValidationResults)

        validationResults = Validation.Validate(Of ParticipantViolationPrint)(printViolation)
        If Not validationResults.IsValid Then
            allValidationResults.Add(validationResults)
        End If

        ' Uses its own local list and leaves _strErrormsg untouched, so a failure here does
        ' not block Save.
        DisplayErrorMessages(allValidationResults)

        Return (allValidationResults.Count = 0)

    End Function

    ''' <summary>
    ''' This method validates signature pad entity
    ''' </summary>
    ''' <param name="signaturepadEntity">SignaturePadDatasetEntity</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Validate(ByVal signaturepadEntity As SignaturePadDatasetEntity) As Boolean
        Dim validationResults As New ValidationResults

        ' An empty prompt list adds error "9001" for "Signature Pad Text".
        ' DisplayErrorMessages is called whether or not an error was added.
        If signaturepadEntity.SignaturePadPromptList.Length <= 0 Then
            Dim propertyNameList As New List(Of String)
            propertyNameList.Add("Signature Pad Text")
            Dim validationResult As New WICValidationResult(propertyNameList, "9001", Me, "Signature Pad Text", Nothing, Nothing)
            validationResults.AddResult(validationResult)
        End If

        DisplayErrorMessages(validationResults)
        Return validationResults.IsValid
    End Function

    ''' <summary>
    ''' Clears ValidationResults
    ''' </summary>
    ''' <param name="messageType">String</param>
    ''' <remarks></remarks>
    Public Sub ClearMessages(ByVal messageType As String)
        'Clear all existing validations
        ClearSystemMessages()
        ' The comparison is case-sensitive. Any value other than "violations", including
        ' Nothing, clears the sanction results instead.
        If messageType = "violations" Then
            _violationsValidationResults = Nothing
        Else
            _sanctionsValidationResults = Nothing
        End If
        'Validate
        Validate()
    End Sub

    ''' <summary>
    ''' Prepare to close
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub PrepareToClose()
        ' Base close handling runs before the view does its own close preparation.
        MyBase.PrepareToClose()
        View.PrepareToClose()
    End Sub
#End Region

#Region " Public Sub "

    ''' <summary>
    ''' This method handles OnViewReady event 
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub OnViewReady()
        MyBase.OnViewReady()
        ' Binding happens after base readiness so the view reads the current family and
        ' participant.
        View.BindData()
        GetLocalAgencyNumber()
    End Sub

    ''' <summary>
    ''' Method that clears message ,calls method to refresh the employee stuff and refresh the view 
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub OnRefreshFamily()
        ' Dropping the stored results keeps errors for the previous family from carrying into
        ' Validate, ValidViolations and ValidSanctions.
        _violationsValidationResults = Nothing
        _sanctionsValidationResults = Nothing
        View.BindData()
    End Sub

    ''' <summary>
    ''' Save button functionality
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overloads Overrides Function Save() As Boolean
        Dim success As Boolean = False
        ' Nothing means Validate has not run yet; that case counts as no errors and the save
        ' proceeds.
        If _strErrormsg Is Nothing Then
            _strErrormsg = New StringBuilder()
        End If

        ' Any text left by the last Validate run shows those messages instead of saving and
        ' returns False.
        If _strErrormsg.Length <= 0 Then
            success = SaveBenefitFamily()
            If success = True Then
                View.BindData()
            End If
        Else
            MessageBox.Show(_strErrormsg.ToString(), "Save Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            success = False
        End If

        Return success
    End Function

    'Action need to be taken before proceed to Save
    Protected Overrides Sub PrepareToSave()
        'CReate the Violation List Again
        View.PrepareToSave()
        View.AddParticipantBenefitRestriction()
        ' The view pushes its current entries first, so the base save preparation works on the
        ' lists as the user left them.
        MyBase.PrepareToSave()

    End Sub

#End Region

#Region " Code Type "

    '''' <summary>
    '''' Get Reason List. Appears that it is not used
    '''' </summary>
    '''' <value>Reason List object </value>
    '''' <remarks></remarks>
    Public ReadOnly Property ReasonList() As ClientList(Of String)
        Get
            Dim reasons As New ClientList(Of String)
            Dim infoClientReasonCodeList As ClientList(Of cCode)
            infoClientReasonCodeList = CodeType.cCodeList

            For Each infoClientReason As cCode In infoClientReasonCodeList
                reasons.Add(infoClientReason.LongDc)
            Next
            Return reasons
        End Get
    End Property

    '''' <summary>
    '''' Gets Code Type object 
    '''' </summary>
    '''' <value>Code Type object </value>
    '''' <remarks></remarks>
    Public ReadOnly Property CodeType() As cCodeType
        Get
            Return _codeService.GetCodeList(90, False)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Gets or sets the SPPID object.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property SPPID() As Guid
        Set(ByVal value As Guid)
            _sppID = value
        End Set
        Get
            Return _sppID
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the User Text object.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property UserText() As String
        Set(ByVal value As String)
            _userText = value
        End Set
        Get
            Return _userText
        End Get
    End Property

    ''' <summary>
    ''' This method calls System Administration service to get Signature pad text against code 
    ''' </summary>
    ''' <param name="typeCode">String -  Type code is 'SIGPADT'</param>
    ''' <param name="languageCode">String - Language code is either 'SPAN' or 'ENGL'</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSignaturePadEntity(ByVal typeCode As String, ByVal languageCode As String) As TALMEBEX.Services.SystemAdministration.BusinessObjects.SignaturePadDatasetEntity
        Return _systemAdminClinicService.GetSignaturePadTextByCode(typeCode, languageCode)
    End Function

    ''' <summary>
    ''' This method gets SignatureResponse
    ''' </summary>
    ''' <param name="request"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSignatureFromPad(ByVal request As TALMEBEX.SignatureCaptureController.Interface.BusinessEntities.SignatureRequest) As TALMEBEX.SignatureCaptureController.Interface.BusinessEntities.SignatureResponse
        Return _signatureService.GetSignature(request)
    End Function

    ''' <summary>
    ''' This method saves signature
    ''' </summary>
    ''' <param name="participantSanction"></param>
    ''' <param name="response"></param>
    ''' <remarks></remarks>
    Public Sub SaveSignature(ByVal participantSanction As cParticipantSanction, ByVal response As SignatureResponse)
        Dim signatureImage As New cSignatureImage(Me.BenefitFamilyID)
        ' With no image from the pad, CapturedImage keeps its default, while the reason code,
        ' person type and pad text are still recorded.
        If Not response.ImageCapture Is Nothing Then
            signatureImage.CapturedImage() = response.ImageCapture
        End If
        ' Records local time together with its UTC offset.
        signatureImage.CaptureDt = DateTimeOffset.Now
        signatureImage.InsertStfpId = Me.CurrentStfpID
        signatureImage.NoSignatureReasonCd = response.ReasonCode
        signatureImage.PersonType = response.PersonType
        signatureImage.SPP_ID = response.SPP_ID
        signatureImage.UserText() = response.SignaturePadText
        ' The image is linked and added to the family only when a sanction is given. Without
        ' one, the image is built and then dropped.
        If Not participantSanction Is Nothing Then
            ' SI_ID is taken from the new image's ID, so the sanction points at this exact
            ' image when the family is saved.
            participantSanction.SI_ID = signatureImage.ID
            Me.CurrentBenefitFamily.cSignatureImageList.Add(signatureImage)
        End If
    End Sub

    ''' <summary>
    ''' Convert the image into byte array to assign to the signature image object
    ''' </summary>
    ''' <param name="imageToConvert"></param>
    ''' <param name="formatOfImage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function ConvertImageToByteArray(ByVal imageToConvert As Image, ByVal formatOfImage As System.Drawing.Imaging.ImageFormat) As Byte()
        Dim bytesOfImage As Byte()
        Using stream As New System.IO.MemoryStream()
            ' Encodes in the given format into memory. ToArray copies the bytes before the
            ' stream is disposed.
            imageToConvert.Save(stream, formatOfImage)
            bytesOfImage = stream.ToArray()
        End Using
        Return bytesOfImage
    End Function

    ''' <summary>
    ''' This method assigns code against longDescription
    ''' </summary>
    ''' <param name="longDescription"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function AssignedCode(ByVal longDescription As String) As String
        Dim result As String = String.Empty
        ' An empty or Nothing description returns String.Empty without fetching codes.
        If Not String.IsNullOrEmpty(longDescription) Then
            Dim infoClientList As ClientList(Of cCode)
            Dim infoClient As New cCode
            infoClientList = _codeService.GetCodeList(90, False).cCodeList
            Dim searchItems As New Hashtable
            searchItems.Add("LongDc", longDescription)
            ' Uses the first code in list 90 whose LongDc equals the description.
            infoClientList.FindFirstInTheList(searchItems, infoClient)
            result = infoClient.AssignedCd
        End If
        Return result
    End Function

    ''' <summary>
    ''' Confirmation popup for disqualified participant
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDisqualificationConfirmation() As Boolean
        Dim errorMessageService As IErrorMessageService = WorkItem.Services.Get(Of IErrorMessageService)(True)
        Dim errorMessage As cErrorMessage = errorMessageService.GetErrorMessage(10041)
        ' The message text is filled with "Participant Violation" as its first placeholder.
        errorMessage.PublicErrorDc = String.Format(errorMessage.PublicErrorDc, "Participant Violation")
        ' Only an answer of Yes confirms the disqualification. No returns False.
        Dim result As DialogResult = MessageBox.Show(errorMessage.PublicErrorDc, "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        Return result.Equals(Windows.Forms.DialogResult.Yes)
    End Function

    ''' <summary>
    ''' Gets the Do Not Mail In flag of the current benefit family as text
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetWarningMessage() As String
        Dim displayWarningMessage As String = String.Empty
        Dim warningMessage As Boolean?
        warningMessage = CurrentBenefitFamily.DoNotMailIn
        If warningMessage.HasValue Then
            ' Gives "True" or "False" as text, or String.Empty when the flag is unset.
            displayWarningMessage = CurrentBenefitFamily.DoNotMailIn.Value.ToString
        End If
        Return displayWarningMessage
    End Function

    ''' <summary>
    ''' Sets the local agency number
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetLocalAgencyNumber() As Integer
        Dim localAgencyNumber As Integer = 0
        ' An agency name must be present to look up a number. An empty name, or one that no
        ' active agency has, returns 0.
        Dim localAgencyName As String = CurrentBenefitFamily.CurrentFamilyClinic.LocalAgencyName
        If Not String.IsNullOrEmpty(localAgencyName) Then
            Dim localAgencies As cLocalAgenciesEntity = GetLocalAgencies()
            Dim selectedLocalAgency As cLocalAgency
            Dim searchItems As New Hashtable()
            searchItems.Add("Name", localAgencyName)
            ' Matches on the exact Name of the family clinic's local agency and returns its
            ' FFLocalAgencyID.
            selectedLocalAgency = localAgencies.cLocalAgencyList.FindFirstInTheList(searchItems)
            If selectedLocalAgency IsNot Nothing Then localAgencyNumber = selectedLocalAgency.FFLocalAgencyID
        End If
        Return localAgencyNumber
    End Function

    Public Function callChecksave() As Boolean
        ' Public entry point so the view can run the unsaved-changes prompt and act on its
        ' result.
        Return CheckAndSave()
    End Function

    Public Sub LockKeyBoardAndMouse(ByVal lock As Boolean)
        ' True calls LockMouse and False calls UnLockMouse.
        If lock = True Then
            MyBase.LockMouse()
        Else
            MyBase.UnLockMouse()
        End If
    End Sub

    Public Function GetLanguageCode() As Integer
        Dim outputLanguageCode As Integer = ClinicServicesDataModule.Enumerations.WICLanguageCd.English
        If Not CurrentBenefitFamily Is Nothing Then
            ' An empty code or "ENGL" gives English and "SPAN" gives Spanish. Any other code,
            ' or no family, keeps English.
            If String.IsNullOrEmpty(CurrentBenefitFamily.OutputLanguageCd) OrElse CurrentBenefitFamily.OutputLanguageCd.Trim().ToUpper() = "ENGL" Then
                outputLanguageCode = ClinicServicesDataModule.Enumerations.WICLanguageCd.English
            ElseIf CurrentBenefitFamily.OutputLanguageCd.Trim().ToUpper() = "SPAN" Then
                outputLanguageCode = ClinicServicesDataModule.Enumerations.WICLanguageCd.Spanish
            End If
        End If
        Return outputLanguageCode
    End Function

    Public Sub GenerateReport(ByVal UIOutputKey As Byte, ByVal Parameters As Dictionary(Of Object, Object), ByVal displaytext As String)
        Dim UIOutputService As IUIOutputService = WorkItem.Services.Get(Of IUIOutputService)(True)

        Dim proceedToPrint As Boolean = True

        Try
            'Check the Do not mail in warning
            'Defect #:21395
            If _serviceDataModule.BenefitFamily.DoNotMailIn.HasValue Then
                If _serviceDataModule.BenefitFamily.DoNotMailIn.Value Then
                    Dim errorMessageService As IErrorMessageService = WorkItem.Services.Get(Of IErrorMessageService)(True)
                    Dim errorMessage As cErrorMessage = errorMessageService.GetErrorMessage(9042)
                    errorMessage.PublicErrorDc = String.Format(errorMessage.PublicErrorDc, displaytext)
                    Dim result As DialogResult = MessageBox.Show(errorMessage.PublicErrorDc, "Do Not Mail Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    ' Answering No skips printing entirely. Yes or closing by other means
                    ' prints as usual.
                    If result = Windows.Forms.DialogResult.No Then
                        proceedToPrint = False
                    End If
                End If
            End If

            If proceedToPrint Then
                ' Exceptions from the message lookup, the dialog or the printing go to the
                ' caller unchanged.
                UIOutputService.PrintUIOutput(UIOutputKey, Parameters)
            End If

        Catch ex As Exception
            Throw
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Function to check if any unsaved changes are present and ask for save to confirm
    ''' </summary>
    ''' <remarks></remarks>
    Protected Function CheckAndSave() As Boolean
        'Call Setfocus in the View
        View.SetFocus()
        ' The default of True covers the case with no current participant and the case with
        ' nothing to save.
        Dim retVal As Boolean = True
        Dim checkifSaveNeeded As Boolean = False
        Dim doSave As DialogResult

        If Not CurrentParticipant Is Nothing Then
            checkifSaveNeeded = CurrentParticipant.CheckIfSaveNeeded()
            If checkifSaveNeeded Then

                Dim errorMessageService As IErrorMessageService = WorkItem.Services.Get(Of IErrorMessageService)(True)
                Dim errorMessage As cErrorMessage = errorMessageService.GetErrorMessage(9041)

                ' Yes returns the Save result, No lets the caller go on without saving, and
                ' Cancel returns False to stop the caller. Closing the dialog with a Cancel
                ' button present also returns Cancel.
                doSave = MessageBox.Show(errorMessage.PublicErrorDc, "Save Confirmation", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If doSave = Windows.Forms.DialogResult.Yes Then
                    retVal = Save()
                ElseIf doSave = Windows.Forms.DialogResult.No Then
                    retVal = True
                ElseIf doSave = Windows.Forms.DialogResult.Cancel Then
                    retVal = False
                End If
            Else
                retVal = True
            End If
        End If
        Return retVal
    End Function
End Class
