Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.CodeController.Interface.BusinessEntities
    Public Class cCodeType
        Public Property CodeTypeId As Integer
        ''' <summary>
        ''' Starts as an empty list, so a code type without codes can be iterated without a null
        ''' check.
        ''' </summary>
        Public Property cCodeList As New ClientList(Of cCode)
    End Class

    Public Class cCode
        Public Property AssignedCd As String
        Public Property LongDc As String
        ''' <summary>"A" active, "D" no longer in use.</summary>
        Public Property Status As String
    End Class
End Namespace

Namespace TALMEBEX.CodeController.Interface.Services
    Public Interface ICodeService
        Function GetCodeList(ByVal codeTypeId As Integer, ByVal includeInactive As Boolean) As BusinessEntities.cCodeType
    End Interface
End Namespace

Namespace TALMEBEX.ErrorMessageController.Interface.BusinessEntities
    Public Class cErrorMessage
        ''' <summary>
        ''' The number passed to IErrorMessageService.GetErrorMessage. The presenter takes it from a
        ''' validation result's Message, or uses 9003 for delete confirmations.
        ''' </summary>
        Public Property ErrorMessageId As Integer
        ''' <summary>The text shown to the user, a format with {0}, {1}… places.</summary>
        Public Property PublicErrorDc As String
    End Class
End Namespace

Namespace TALMEBEX.ErrorMessageController.Interface.Services
    Public Interface IErrorMessageService
        ''' <summary>
        ''' Callers read only PublicErrorDc from the result and use it as a String.Format pattern.
        ''' </summary>
        Function GetErrorMessage(ByVal errorMessageId As Integer) As BusinessEntities.cErrorMessage
    End Interface
End Namespace

Namespace TALMEBEX.SystemParameterController.Interface.BusinessEntities
    Public Class cSystemParameter
        Public Property Name As String
        ''' <summary>
        ''' Holds the parameter's value as text; callers convert it as they need.
        ''' </summary>
        Public Property CharacterValue As String
    End Class
End Namespace

Namespace TALMEBEX.SystemParameterController.Interface.Services
    Public Interface ISystemParameterService
        Function GetSystemParameter(ByVal name As String) As BusinessEntities.cSystemParameter
    End Interface
End Namespace

Namespace TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
    Public Class cLocalAgenciesEntity
        ''' <summary>
        ''' Starts as an empty list, so an entity without agencies can be iterated without a null
        ''' check.
        ''' </summary>
        Public Property cLocalAgencyList As New ClientList(Of cLocalAgency)
    End Class

    Public Class cLocalAgency
        Public Property Name As String
        Public Property FFLocalAgencyID As Integer
        Public Property Status As String
    End Class

    Public Class cClinicList
    End Class
End Namespace

Namespace TALMEBEX.LAClinicCountiesController.Interface.Services
    Public Interface ILocalAgencyService
        Function GetAllLocalAgencies(ByVal includeInactive As Boolean) As BusinessEntities.cLocalAgenciesEntity
    End Interface
End Namespace

Namespace TALMEBEX.LoginController.Interface.Services
    Public Interface ILoginService
        ''' <summary>The signed-in staff member.</summary>
        Function GetStfpID() As Guid
        ''' <summary>The signed-in staff member's rights on a unit; Nothing when none are recorded.</summary>
        Function GetUnitAccess(ByVal unitName As String, ByVal localAgencyId As Integer, ByVal clinicId As Integer) As IUnitAccess
    End Interface
End Namespace

Namespace TALMEBEX.UIOutPutController.Interface.Services
    Public Interface IUIOutputService
        ''' <summary>
        ''' The key is a Byte, so only values 0 to 255 can be passed. The parameters are keyed by
        ''' Object.
        ''' </summary>
        Sub PrintUIOutput(ByVal uiOutputKey As Byte, ByVal parameters As Dictionary(Of Object, Object))
    End Interface
End Namespace

Namespace TALMEBEX.SignatureCaptureController.Interface.BusinessEntities
    Public Class SignatureRequest
        Public Property IsEmbeddedControl As Boolean
        Public Property SignaturePadText As String
        ''' <summary>
        ''' A request may name several person types, while a response carries one.
        ''' </summary>
        Public Property PersonType As ClientList(Of String)
        Public Property LanguageCd As String
        Public Property SignatureType As String
        ''' <summary>Fills the {0} of the pad text.</summary>
        Public Property Variable As String
    End Class

    Public Class SignatureResponse
        ''' <summary>
        ''' The captured signature image as raw bytes.
        ''' </summary>
        Public Property ImageCapture As Byte()
        Public Property ErrorMessage As String
        Public Property ReasonCode As String
        Public Property PersonType As String
        Public Property SPP_ID As Guid
        Public Property SignaturePadText As String
    End Class
End Namespace

Namespace TALMEBEX.SignatureCaptureController.Interface.Services
    Public Interface ISignatureCaptureService
        Function GetSignature(ByVal request As BusinessEntities.SignatureRequest) As BusinessEntities.SignatureResponse
    End Interface
End Namespace

Namespace TALMEBEX.Services.SystemAdministration.BusinessObjects
    Public Class SignaturePadDatasetEntity
        ''' <summary>
        ''' Starts as an empty array, so a result without prompts has a zero-length list rather than
        ''' Nothing.
        ''' </summary>
        Public Property SignaturePadPromptList As SignaturePadPrompt() = New SignaturePadPrompt() {}
    End Class

    Public Class SignaturePadPrompt
        Public Property ID As Guid
        Public Property SignatureTypeCd As String
        Public Property LanguageCd As String
        Public Property PromptText As String
    End Class
End Namespace

Namespace TALMEBEX.SystemAdminCSProxyService
    Public Interface ISystemAdminClinicService
        ''' <summary>
        ''' Prompts are selected by signature type code and language code, the same pair that each
        ''' SignaturePadPrompt carries.
        ''' </summary>
        Function GetSignaturePadTextByCode(ByVal typeCode As String, ByVal languageCode As String) As Services.SystemAdministration.BusinessObjects.SignaturePadDatasetEntity
    End Interface
End Namespace
