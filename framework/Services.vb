Imports System.IO
Imports TALMEBEX.Infrastructure
Imports System.Xml.Serialization
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.CodeController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.Services.SystemAdministration.BusinessObjects

Namespace TALMEBEX.Infrastructure

    ''' <summary>Everything the program keeps: the data file's contents.</summary>
    <XmlRoot("ClinicData")>
    Public Class ClinicData
        ''' <summary>
        ''' Read by LoginService.GetStfpID and by SaveBenefitFamily when it stamps violations;
        ''' Guid.Empty when the file leaves it out.
        ''' </summary>
        Public Property SignedInStaffId As Guid
        ''' <summary>Where printed reports go; empty for a "reports" folder beside the data file.</summary>
        Public Property ReportFolder As String
        ''' <summary>
        ''' The services look entries up in these lists with First, so an id missing from the file
        ''' throws InvalidOperationException instead of yielding Nothing.
        ''' </summary>
        Public Property CodeTypes As New List(Of cCodeType)
        Public Property ErrorMessages As New List(Of cErrorMessage)
        Public Property SystemParameters As New List(Of cSystemParameter)
        Public Property LocalAgencies As New List(Of cLocalAgency)
        Public Property SignaturePadPrompts As New List(Of SignaturePadPrompt)
        Public Property Reports As New List(Of ReportDefinition)
        Public Property Staff As New List(Of StaffMember)
        Public Property UnitAccess As New List(Of UnitAccess)
        Public Property BenefitFamilies As New List(Of cBenefitFamily)
    End Class

    Public Class ReportDefinition
        ''' <summary>
        ''' Matches a ReportCodes value and the uiOutputKey passed to PrintUIOutput; Name is what
        ''' the report printer receives.
        ''' </summary>
        Public Property Key As Byte
        Public Property Name As String
    End Class

    Public Class StaffMember
        Public Property ID As Guid
        Public Property Name As String
    End Class

    ''' <summary>
    ''' One row grants rights to one staff member for one unit at one agency and clinic;
    ''' GetUnitAccess must match all four fields.
    ''' </summary>
    Public Class UnitAccess
        Implements IUnitAccess

        Public Property StfpID As Guid
        Public Property UnitName As String
        Public Property LocalAgencyId As Integer
        Public Property ClinicId As Integer
        Public Property CanAdd As Boolean Implements IUnitAccess.CanAdd
        Public Property CanEdit As Boolean Implements IUnitAccess.CanEdit
        Public Property CanDelete As Boolean Implements IUnitAccess.CanDelete
    End Class

    ''' <summary>The data file, read whole and written back whole.</summary>
    Public Class ClinicDataStore
        ''' <summary>
        ''' Built once per type and shared by every store, since constructing an XmlSerializer is
        ''' costly.
        ''' </summary>
        Private Shared ReadOnly _serializer As New XmlSerializer(GetType(ClinicData))

        Public ReadOnly Property Path As String
        Public Property Data As ClinicData

        Public Sub New(ByVal path As String)
            ' Resolved against the current directory once, at construction, so later changes to it
            ' do not move the file; OutputFolder builds on this full path.
            Me.Path = IO.Path.GetFullPath(path)
            ' Loading in the constructor means a store is never without Data; a missing or
            ' malformed file throws here.
            Load()
        End Sub

        ''' <summary>
        ''' Replaces Data with a new object graph, so any entity taken from the old one, such as the
        ''' family on screen, is no longer part of what Save writes.
        ''' </summary>
        Public Sub Load()
            Using reader = File.OpenRead(Path)
                Data = CType(_serializer.Deserialize(reader), ClinicData)
            End Using
        End Sub

        ''' <summary>
        ''' StreamWriter truncates and rewrites the file with all of Data, not only the family that
        ''' was edited.
        ''' </summary>
        Public Sub Save()
            Using writer As New StreamWriter(Path)
                _serializer.Serialize(writer, Data)
            End Using
        End Sub
    End Class

End Namespace

Namespace TALMEBEX.Infrastructure.Services
    Public Class EntityTranslatorService
        Implements TALMEBEX.Infrastructure.Interface.Services.IEntityTranslatorService
    End Class
End Namespace

Namespace TALMEBEX.CodeController
    Public Class CodeService
        Implements [Interface].Services.ICodeService

        Private ReadOnly _store As ClinicDataStore

        Public Sub New(ByVal store As ClinicDataStore)
            _store = store
        End Sub

        ''' <summary>
        ''' The result is a new cCodeType holding the same code objects as the store; only codes
        ''' with status exactly "A" pass unless includeInactive is set. An unknown codeTypeId
        ''' throws.
        ''' </summary>
        Public Function GetCodeList(ByVal codeTypeId As Integer, ByVal includeInactive As Boolean) As cCodeType Implements [Interface].Services.ICodeService.GetCodeList
            Dim result As New cCodeType With {.CodeTypeId = codeTypeId}
            For Each code In _store.Data.CodeTypes.First(Function(t) t.CodeTypeId = codeTypeId).cCodeList
                If includeInactive OrElse code.Status = "A" Then result.cCodeList.Add(code)
            Next
            Return result
        End Function
    End Class
End Namespace

Namespace TALMEBEX.ErrorMessageController
    Public Class ErrorMessageService
        Implements [Interface].Services.IErrorMessageService

        Private ReadOnly _store As ClinicDataStore

        Public Sub New(ByVal store As ClinicDataStore)
            _store = store
        End Sub

        ''' <summary>A copy, so that a caller may fill in its text.</summary>
        Public Function GetErrorMessage(ByVal errorMessageId As Integer) As cErrorMessage Implements [Interface].Services.IErrorMessageService.GetErrorMessage
            ' First throws for an id not in the file.
            Dim stored = _store.Data.ErrorMessages.First(Function(m) m.ErrorMessageId = errorMessageId)
            ' Only the id and public text are carried over, so a caller filling in the text leaves
            ' the stored message unchanged.
            Return New cErrorMessage With {.ErrorMessageId = stored.ErrorMessageId, .PublicErrorDc = stored.PublicErrorDc}
        End Function
    End Class
End Namespace

Namespace TALMEBEX.SystemParameterController
    Public Class SystemParameterService
        Implements [Interface].Services.ISystemParameterService

        Private ReadOnly _store As ClinicDataStore

        Public Sub New(ByVal store As ClinicDataStore)
            _store = store
        End Sub

        Public Function GetSystemParameter(ByVal name As String) As cSystemParameter Implements [Interface].Services.ISystemParameterService.GetSystemParameter
            ' Name must match exactly, including case; Nothing when no parameter has it.
            Return _store.Data.SystemParameters.FirstOrDefault(Function(p) p.Name = name)
        End Function
    End Class
End Namespace

Namespace TALMEBEX.LAClinicCountiesController
    Public Class LocalAgencyService
        Implements [Interface].Services.ILocalAgencyService

        Private ReadOnly _store As ClinicDataStore

        Public Sub New(ByVal store As ClinicDataStore)
            _store = store
        End Sub

        Public Function GetAllLocalAgencies(ByVal includeInactive As Boolean) As cLocalAgenciesEntity Implements [Interface].Services.ILocalAgencyService.GetAllLocalAgencies
            Dim result As New cLocalAgenciesEntity
            For Each agency In _store.Data.LocalAgencies
                ' The same agency objects as the store are returned; only status exactly "A"
                ' passes unless includeInactive is set.
                If includeInactive OrElse agency.Status = "A" Then result.cLocalAgencyList.Add(agency)
            Next
            Return result
        End Function
    End Class
End Namespace

Namespace TALMEBEX.LoginController
    ''' <summary>The signed-in staff member is the one the data file names: sign-in itself is not
    ''' part of this program.</summary>
    Public Class LoginService
        Implements [Interface].Services.ILoginService

        Private ReadOnly _store As ClinicDataStore

        Public Sub New(ByVal store As ClinicDataStore)
            _store = store
        End Sub

        Public Function GetStfpID() As Guid Implements [Interface].Services.ILoginService.GetStfpID
            Return _store.Data.SignedInStaffId
        End Function

        Public Function GetUnitAccess(ByVal unitName As String, ByVal localAgencyId As Integer, ByVal clinicId As Integer) As IUnitAccess Implements [Interface].Services.ILoginService.GetUnitAccess
            ' Nothing when no row matches all four fields for the signed-in staff member, so
            ' callers must handle a missing row; the unit name is compared exactly.
            Return _store.Data.UnitAccess.FirstOrDefault(Function(a) a.StfpID = GetStfpID() AndAlso a.UnitName = unitName AndAlso a.LocalAgencyId = localAgencyId AndAlso a.ClinicId = clinicId)
        End Function
    End Class
End Namespace

Namespace TALMEBEX.SystemAdminCSProxyService
    Public Class SystemAdminClinicService
        Implements ISystemAdminClinicService

        Private ReadOnly _store As ClinicDataStore

        Public Sub New(ByVal store As ClinicDataStore)
            _store = store
        End Sub

        Public Function GetSignaturePadTextByCode(ByVal typeCode As String, ByVal languageCode As String) As SignaturePadDatasetEntity Implements ISystemAdminClinicService.GetSignaturePadTextByCode
            ' Every prompt with exactly this type and language, possibly an empty array.
            Return New SignaturePadDatasetEntity With {.SignaturePadPromptList = _store.Data.SignaturePadPrompts.Where(Function(p) p.SignatureTypeCd = typeCode AndAlso p.LanguageCd = languageCode).ToArray()}
        End Function
    End Class
End Namespace

Namespace TALMEBEX.ClinicServicesDataModule
    ''' <summary>Holds the family on screen and its current participant; saves the family to the
    ''' data file and reloads it from there.</summary>
    Public Class ClinicServicesDataModuleService
        Implements [Interface].Services.IClinicServicesDataModuleService

        Private ReadOnly _store As ClinicDataStore

        Public ReadOnly Property BenefitFamily As cBenefitFamily Implements [Interface].Services.IClinicServicesDataModuleService.BenefitFamily
        Public Property CurrentParticipant As cParticipant Implements [Interface].Services.IClinicServicesDataModuleService.CurrentParticipant
        Public Event FamilyLoaded As EventHandler Implements [Interface].Services.IClinicServicesDataModuleService.FamilyLoaded

        Public Sub New(ByVal store As ClinicDataStore)
            _store = store
            ' Always opens the first family in the file, and throws if there is none; Guid.Empty
            ' as the participant normally falls back to the family's first participant.
            ShowFamily(_store.Data.BenefitFamilies.First().ID, Guid.Empty)
        End Sub

        Private Sub ShowFamily(ByVal familyId As Guid, ByVal participantId As Guid)
            ' Looks the family up again in the current Data, which is what lets RefreshFamily work
            ' after Load replaced every object.
            _BenefitFamily = _store.Data.BenefitFamilies.First(Function(f) f.ID = familyId)
            ' Accepting before the event lets FamilyLoaded handlers start from a state in which
            ' nothing needs saving.
            _BenefitFamily.AcceptChanges()
            ' The two-argument If returns the requested participant, else the first one, else
            ' Nothing for a family without participants.
            CurrentParticipant = If(_BenefitFamily.cParticipantList.FirstOrDefault(Function(p) p.ID = participantId), _BenefitFamily.cParticipantList.FirstOrDefault())
            RaiseEvent FamilyLoaded(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Writes the data file; a new or changed violation is marked as modified now by the
        ''' signed-in staff member, and each shows the name of the staff who last changed it.</summary>
        Public Function SaveBenefitFamily() As Boolean Implements [Interface].Services.IClinicServicesDataModuleService.SaveBenefitFamily
            ' Covers the violations of every participant in the family, not only the current one.
            For Each violation In BenefitFamily.cParticipantList.SelectMany(Function(p) p.cParticipantViolationList)
                If violation.isNew OrElse violation.IsDirty Then
                    ' Only new or edited violations get a new stamp, in local time, by the staff
                    ' member the file names as signed in.
                    violation.ModifyDt = Date.Now
                    violation.ModifyStfpID = _store.Data.SignedInStaffId
                End If
                ' Runs for every violation, so even an unchanged one takes its name from the
                ' current staff list; Nothing when the stamped id is not in it.
                violation.ModifiedUserName = _store.Data.Staff.Where(Function(s) s.ID = violation.ModifyStfpID).Select(Function(s) s.Name).FirstOrDefault()
            Next
            ' If writing throws, AcceptChanges is not reached, so flags stay set and a retry
            ' stamps the same violations again.
            _store.Save()
            ' After the write, clears the flags and takes fresh snapshots, so CheckIfSaveNeeded
            ' reports False until the next edit.
            BenefitFamily.AcceptChanges()
            Return True
        End Function

        Public Sub RefreshFamily() Implements [Interface].Services.IClinicServicesDataModuleService.RefreshFamily
            ' The id is kept before Load, because Load replaces the participant objects and the
            ' current one would no longer be found by reference.
            Dim participantId As Guid = If(CurrentParticipant Is Nothing, Guid.Empty, CurrentParticipant.ID)
            ' Reading the file back discards any unsaved edits held in memory.
            _store.Load()
            ' The old family object still supplies the id; ShowFamily then finds the same family
            ' in the newly loaded data.
            ShowFamily(BenefitFamily.ID, participantId)
        End Sub
    End Class
End Namespace

Namespace TALMEBEX.UIOutPutController
    ''' <summary>Hands a report, by its key, with its parameters to the report printer.</summary>
    Public Class UIOutputService
        Implements [Interface].Services.IUIOutputService

        Private ReadOnly _store As ClinicDataStore

        Public Sub New(ByVal store As ClinicDataStore)
            _store = store
        End Sub

        ''' <summary>The folder the data file names, else "reports" beside the data file.</summary>
        Public ReadOnly Property OutputFolder As String
            Get
                ' Any non-empty value wins and is passed on as written.
                If Not String.IsNullOrEmpty(_store.Data.ReportFolder) Then Return _store.Data.ReportFolder
                ' For a data file at data\clinic.xml this gives data\reports.
                Return Path.Combine(Path.GetDirectoryName(_store.Path), "reports")
            End Get
        End Property

        Public Sub PrintUIOutput(ByVal uiOutputKey As Byte, ByVal parameters As Dictionary(Of Object, Object)) Implements [Interface].Services.IUIOutputService.PrintUIOutput
            ' First throws for a key with no entry in Reports.
            ReportRenderer.ReportPrinter.Print(OutputFolder, _store.Data.Reports.First(Function(r) r.Key = uiOutputKey).Name, parameters)
        End Sub
    End Class
End Namespace

Namespace TALMEBEX.SignatureCaptureController
    ''' <summary>Takes a signature on the pad: the pad text for the request's type and language, its
    ''' {0} filled from the request's variable, and the reasons for no signature (code list 90).</summary>
    Public Class SignatureCaptureService
        Implements [Interface].Services.ISignatureCaptureService

        Private ReadOnly _systemAdmin As SystemAdminCSProxyService.ISystemAdminClinicService
        Private ReadOnly _codes As CodeController.Interface.Services.ICodeService

        Public Sub New(ByVal systemAdmin As SystemAdminCSProxyService.ISystemAdminClinicService, ByVal codes As CodeController.Interface.Services.ICodeService)
            _systemAdmin = systemAdmin
            _codes = codes
        End Sub

        Public Function GetSignature(ByVal request As [Interface].BusinessEntities.SignatureRequest) As [Interface].BusinessEntities.SignatureResponse Implements [Interface].Services.ISignatureCaptureService.GetSignature
            Dim response As New [Interface].BusinessEntities.SignatureResponse
            ' Only the first matching prompt is used; none at all ends the request with an error
            ' message before the pad is touched.
            Dim prompt = _systemAdmin.GetSignaturePadTextByCode(request.SignatureType, request.LanguageCd).SignaturePadPromptList.FirstOrDefault()
            If prompt Is Nothing Then
                response.ErrorMessage = "No signature pad text for " & request.SignatureType & " in " & request.LanguageCd
                Return response
            End If
            response.SPP_ID = prompt.ID
            ' String.Format fills {0} with request.Variable; a prompt with other unmatched braces
            ' throws FormatException.
            response.SignaturePadText = String.Format(prompt.PromptText, request.Variable)
            ' Only active codes are offered; ToDictionary throws if two active codes share an
            ' AssignedCd.
            Dim reasons = _codes.GetCodeList(90, False).cCodeList.ToDictionary(Function(c) c.AssignedCd, Function(c) c.LongDc)
            Dim result = SignaturePadDevice.SignaturePad.CaptureSignature(response.SignaturePadText, request.PersonType, reasons)
            ' The pad returns Nothing when no signature or reason was taken; that is reported as a
            ' cancellation and the response carries no image.
            If result Is Nothing Then
                response.ErrorMessage = "The signature was cancelled"
            Else
                response.ImageCapture = result.Image
                response.PersonType = result.PersonType
                response.ReasonCode = result.ReasonCode
            End If
            Return response
        End Function
    End Class
End Namespace
