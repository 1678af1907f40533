Imports System.IO
Imports System.Xml.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities

    Public Class cBenefitFamily
        Inherits BusinessEntity

        Public Property Proxy As cProxy
        Public Property DoNotMailIn As Boolean?
        Public Property OutputLanguageCd As String
        Public Property LocalAgencyId As Integer
        Public Property ClinicId As Integer
        ''' <summary>
        ''' Starts as an empty cFamilyClinic, so a family read from a file without this element
        ''' still has one to read LocalAgencyName from.
        ''' </summary>
        Public Property CurrentFamilyClinic As New cFamilyClinic
        Public Property cParticipantList As New ClientList(Of cParticipant)
        Public Property cSignatureImageList As New ClientList(Of cSignatureImage)

        ''' <summary>After a load or a save: nothing is new or pending any more.</summary>
        Public Sub AcceptChanges()
            ' Signature images only lose their isNew flag; their IsDirty is left as it is.
            For Each image In cSignatureImageList
                image.isNew = False
            Next
            For Each participant In cParticipantList
                participant.AcceptChanges()
            Next
        End Sub
    End Class

    Public Class cProxy
        Public Property Name As String
    End Class

    Public Class cFamilyClinic
        Public Property LocalAgencyName As String
    End Class

    ''' <summary>
    ''' Tracks unsaved edits by comparing its own XML text with a snapshot taken in AcceptChanges,
    ''' plus two lists of removed violations and sanctions that count as changes until accepted.
    ''' </summary>
    Public Class cParticipant
        Inherits BusinessEntity

        ''' <summary>
        ''' One serializer shared by every participant; State uses it to render a participant as XML
        ''' text.
        ''' </summary>
        Private Shared ReadOnly _serializer As New XmlSerializer(GetType(cParticipant))
        ''' <summary>
        ''' The XML from the last AcceptChanges; Nothing until then, so CheckIfSaveNeeded reports
        ''' True for a participant that was never accepted.
        ''' </summary>
        Private _savedState As String

        Public Property FirstName As String
        Public Property LastName As String
        Public Property CategoryCd As String
        Public Property BFDescription As String
        Public Property DateOfBirth As Date?
        Public Property GAA As String
        Public Property WeeksGest As String
        Public Property CertEndDt As String
        Public Property LastFBDt As String
        Public Property EDD As String
        Public Property FarmersMarketIn As Boolean
        Public Property FosterIn As Boolean
        Public Property HighRiskIn As Boolean
        Public Property SpecialNeedsIn As Boolean
        Public Property InterpreterIn As Boolean
        Public Property BreastPumpIn As Boolean
        Public Property BloodWorkIn As Boolean
        Public Property MiscarriageIn As Boolean
        ''' <summary>
        ''' May be Nothing; WICStatusCd and the status flags below then treat the participant as
        ''' having no status.
        ''' </summary>
        Public Property CurrentApplication As cApplication
        Public Property cParticipantViolationList As New ClientList(Of cParticipantViolation)
        Public Property cParticipantSanctionList As New ClientList(Of cParticipantSanction)
        Public Property cParticipantBenefitRestrictionList As New ClientList(Of cParticipantBenefitRestriction)
        ''' <summary>
        ''' XmlIgnore keeps the removed items out of the data file and out of State's text, so they
        ''' make CheckIfSaveNeeded true only until AcceptChanges clears them.
        ''' </summary>
        <XmlIgnore()> Public Property cParticipantViolationDeletedList As New ClientList(Of cParticipantViolation)
        <XmlIgnore()> Public Property cParticipantSanctionDeletedList As New ClientList(Of cParticipantSanction)

        Public ReadOnly Property FullNameFirstNameFirst As String
            Get
                ' Trim drops the joining space when one name is missing: FirstName "Ana" with
                ' LastName Nothing gives "Ana " and then "Ana".
                Return (FirstName & " " & LastName).Trim()
            End Get
        End Property

        ''' <summary>
        ''' Counts whole months since birth: born on the 15th and today the 10th of the same month
        ''' two years on gives 24 - 1 = 23, shown as "23 mos"; from 24 months on it switches to
        ''' whole years, so 30 months shows "2 yrs".
        ''' </summary>
        Public ReadOnly Property Age As String
            Get
                If Not DateOfBirth.HasValue Then Return String.Empty
                Dim months As Integer = (Date.Today.Year - DateOfBirth.Value.Year) * 12 + Date.Today.Month - DateOfBirth.Value.Month
                If Date.Today.Day < DateOfBirth.Value.Day Then months -= 1
                Return If(months < 24, months & " mos", months \ 12 & " yrs")
            End Get
        End Property

        ''' <summary>The current status code (A, P, D…), trimmed.</summary>
        Public ReadOnly Property WICStatusCd As String
            Get
                If CurrentApplication Is Nothing OrElse CurrentApplication.CurrentParticipantStatus Is Nothing Then Return String.Empty
                Return CurrentApplication.CurrentParticipantStatus.WICStatusCd.Trim()
            End Get
        End Property

        ''' <summary>
        ''' These comparisons are exact and case-sensitive against the trimmed code; an empty code
        ''' makes all three False.
        ''' </summary>
        Public ReadOnly Property IsActiveStatus As Boolean
            Get
                Return WICStatusCd = "A"
            End Get
        End Property

        Public ReadOnly Property IsPendingStatus As Boolean
            Get
                Return WICStatusCd = "P"
            End Get
        End Property

        Public ReadOnly Property IsDisqualifiedStatus As Boolean
            Get
                Return WICStatusCd = "D"
            End Get
        End Property

        ''' <summary>The violation with the latest violation date.</summary>
        Public ReadOnly Property CurrentParticipantViolation As cParticipantViolation
            Get
                ' Nothing for an empty list; OrderByDescending keeps list order among equal dates,
                ' so of two violations on the same day the earlier in the list wins.
                Return cParticipantViolationList.OrderByDescending(Function(v) v.ViolationDt).FirstOrDefault()
            End Get
        End Property

        ''' <summary>The sanction with the latest start date.</summary>
        Public ReadOnly Property CurrentParticipantSanction As cParticipantSanction
            Get
                ' Same rule as for violations: Nothing when empty, list order breaks ties on
                ' StartDt.
                Return cParticipantSanctionList.OrderByDescending(Function(s) s.StartDt).FirstOrDefault()
            End Get
        End Property

        ''' <summary>
        ''' Covers every serialized member, including CurrentApplication and the violation, sanction
        ''' and restriction lists, but none marked XmlIgnore, so the ID counts while isNew, IsDirty
        ''' and the removed-item lists do not.
        ''' </summary>
        Private Function State() As String
            Using writer As New StringWriter()
                _serializer.Serialize(writer, Me)
                Return writer.ToString()
            End Using
        End Function

        ''' <summary>
        ''' The removed-item lists are checked first, so serializing is skipped when they already
        ''' answer; because the test compares text, an edit that is later undone no longer counts.
        ''' </summary>
        Public Function CheckIfSaveNeeded() As Boolean
            Return cParticipantViolationDeletedList.Count > 0 OrElse cParticipantSanctionDeletedList.Count > 0 OrElse State() <> _savedState
        End Function

        ''' <summary>
        ''' Only violations have isNew and IsDirty cleared here; sanctions and benefit restrictions
        ''' keep their flags. The snapshot is taken last, after the removed-item lists are emptied.
        ''' </summary>
        Public Sub AcceptChanges()
            For Each violation In cParticipantViolationList
                violation.isNew = False
                violation.IsDirty = False
            Next
            cParticipantViolationDeletedList.Clear()
            cParticipantSanctionDeletedList.Clear()
            _savedState = State()
        End Sub
    End Class

    Public Class cApplication
        Inherits BusinessEntity

        Public Property cParticipantStatusList As New ClientList(Of cParticipantStatus)

        ''' <summary>The status added last.</summary>
        Public ReadOnly Property CurrentParticipantStatus As cParticipantStatus
            Get
                ' The last status in list order, not by any date; Nothing when the list is empty.
                Return cParticipantStatusList.LastOrDefault()
            End Get
        End Property
    End Class

    Public Class cParticipantStatus
        Inherits BusinessEntity

        Public Property App_Id As Guid
        Public Property WICStatusCd As String
        Public Property ChangeReasonCd As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Gives the status a new ID at once; isNew is left to the caller.
        ''' </summary>
        Public Sub New(ByVal isNew As Boolean, ByVal appId As Guid)
            Me.ID = Guid.NewGuid()
            Me.isNew = isNew
            Me.App_Id = appId
        End Sub
    End Class

    ''' <summary>
    ''' Enterprise Library validation calls the method marked SelfValidation when it validates this
    ''' object.
    ''' </summary>
    <HasSelfValidation()>
    Public Class cParticipantViolation
        Inherits BusinessEntity

        Private _violationDt As Date
        Private _violationTypeCd As String
        Private _details As String

        Public Property Part_ID As Guid
        Public Property ModifyDt As Date
        Public Property ModifyStfpID As Guid
        Public Property ModifiedUserName As String
        Public Property SI_ID As Guid

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fields are set directly rather than through the setters, so a new violation starts with
        ''' IsDirty False and raises no PropertyChanged; isNew alone makes SaveBenefitFamily stamp
        ''' it.
        ''' </summary>
        Public Sub New(ByVal partId As Guid)
            ID = Guid.NewGuid()
            isNew = True
            Part_ID = partId
            _violationDt = Date.Today
        End Sub

        ''' <summary>
        ''' The setters go through SetField, so assigning an equal value neither marks the violation
        ''' dirty nor notifies a bound list.
        ''' </summary>
        Public Property ViolationDt As Date
            Get
                Return _violationDt
            End Get
            Set(ByVal value As Date)
                SetField(_violationDt, value)
            End Set
        End Property

        Public Property ViolationTypeCd As String
            Get
                Return _violationTypeCd
            End Get
            Set(ByVal value As String)
                SetField(_violationTypeCd, value)
            End Set
        End Property

        Public Property Details As String
            Get
                Return _details
            End Get
            Set(ByVal value As String)
                SetField(_details, value)
            End Set
        End Property

        Public ReadOnly Property ModifiedDate As String
            Get
                ' Date.MinValue means no modification stamp yet and shows as empty; the "/" in the
                ' format is replaced by the current culture's date separator.
                Return If(ModifyDt = Date.MinValue, String.Empty, ModifyDt.ToString("MM/dd/yyyy"))
            End Get
        End Property

        <SelfValidation()>
        Public Sub CheckRules(ByVal results As ValidationResults)
            If ViolationDt = Date.MinValue Then AddResult(results, 9001, "Violation Date")
            If String.IsNullOrWhiteSpace(ViolationTypeCd) Then AddResult(results, 9001, "Violation Type")
        End Sub
    End Class

    <HasSelfValidation()>
    Public Class cParticipantSanction
        Inherits BusinessEntity

        Private _startDt As Date
        Private _endDt As Date
        Private _sanctionTypeCd As String
        Private _claimRequestedIn As Boolean

        Public Property Part_ID As Guid
        Public Property ModifyStfpID As Guid
        Public Property SI_ID As Guid

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Start and end both default to today, so a new sanction already passes the
        ''' end-before-start rule.
        ''' </summary>
        Public Sub New(ByVal partId As Guid)
            ID = Guid.NewGuid()
            isNew = True
            Part_ID = partId
            _startDt = Date.Today
            _endDt = Date.Today
        End Sub

        Public Property StartDt As Date
            Get
                Return _startDt
            End Get
            Set(ByVal value As Date)
                SetField(_startDt, value)
            End Set
        End Property

        Public Property EndDt As Date
            Get
                Return _endDt
            End Get
            Set(ByVal value As Date)
                SetField(_endDt, value)
            End Set
        End Property

        Public Property SanctionTypeCd As String
            Get
                Return _sanctionTypeCd
            End Get
            Set(ByVal value As String)
                SetField(_sanctionTypeCd, value)
            End Set
        End Property

        Public Property ClaimRequestedIn As Boolean
            Get
                Return _claimRequestedIn
            End Get
            Set(ByVal value As Boolean)
                SetField(_claimRequestedIn, value)
            End Set
        End Property

        <SelfValidation()>
        Public Sub CheckRules(ByVal results As ValidationResults)
            If StartDt = Date.MinValue Then AddResult(results, 9001, "Start Date")
            If EndDt = Date.MinValue Then AddResult(results, 9001, "End Date")
            If String.IsNullOrWhiteSpace(SanctionTypeCd) Then AddResult(results, 9001, "Sanction Type")
            ' Skipped when EndDt is missing, which already got 9001; only the date parts are
            ' compared, so an end later in the day than the start, or earlier on the same day, is
            ' accepted. With StartDt missing and EndDt set, no date is earlier than Date.MinValue,
            ' so only the Start Date 9001 appears.
            If EndDt <> Date.MinValue AndAlso EndDt.Date < StartDt.Date Then AddResult(results, 9002, "End Date", "Start Date")
        End Sub
    End Class

    Public Class cParticipantBenefitRestriction
        Inherits BusinessEntity

        Public Property Part_ID As Guid
        Public Property NoFoodIn As Boolean
        Public Property Comment As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The caller decides whether the new restriction counts as new; the ID is always fresh.
        ''' </summary>
        Public Sub New(ByVal partId As Guid, ByVal isNew As Boolean)
            ID = Guid.NewGuid()
            Me.isNew = isNew
            Part_ID = partId
        End Sub
    End Class

    Public Class cSignatureImage
        Inherits BusinessEntity

        Public Property BFam_ID As Guid
        Public Property CapturedImage As Byte()
        ''' <summary>
        ''' XmlIgnore keeps this value out of the XML directly; it reaches the data file only as
        ''' CaptureDtText.
        ''' </summary>
        <XmlIgnore()> Public Property CaptureDt As DateTimeOffset
        Public Property InsertStfpId As Guid
        Public Property NoSignatureReasonCd As String
        Public Property PersonType As String
        Public Property SPP_ID As Guid
        Public Property UserText As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal bfamId As Guid)
            ID = Guid.NewGuid()
            isNew = True
            BFam_ID = bfamId
        End Sub

        ''' <summary>CaptureDt as stored in the data file.</summary>
        <XmlElement("CaptureDt")>
        Public Property CaptureDtText As String
            Get
                ' The "o" round-trip format keeps the offset and fractional seconds, so reading
                ' the text back restores the same value.
                Return CaptureDt.ToString("o")
            End Get
            Set(ByVal value As String)
                ' Text that does not parse throws a FormatException while the data file is being
                ' read.
                CaptureDt = DateTimeOffset.Parse(value, Globalization.CultureInfo.InvariantCulture)
            End Set
        End Property
    End Class

End Namespace

Namespace TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom

    ''' <summary>The print options: with a notice selected, the end date may not be before the start.</summary>
    <HasSelfValidation()>
    Public Class ParticipantViolationPrint
        Inherits BusinessEntity

        Public Property NoticeSelected As Boolean
        Public Property StartDate As Date
        Public Property EndDate As Date

        <SelfValidation()>
        Public Sub CheckRules(ByVal results As ValidationResults)
            ' With no notice selected any range passes; otherwise only the date parts are
            ' compared, so equal days are accepted.
            If NoticeSelected AndAlso EndDate.Date < StartDate.Date Then AddResult(results, 9002, "End Date", "Start Date")
        End Sub
    End Class

End Namespace

Namespace TALMEBEX.ClinicServicesDataModule.Enumerations

    Public Enum WICLanguageCd
        English = 4
        Spanish = 5
    End Enum

    ''' <summary>
    ''' Byte-typed to match the uiOutputKey that UIOutputService.PrintUIOutput looks up among
    ''' ClinicData.Reports by Key.
    ''' </summary>
    Public Enum ReportCodes As Byte
        NoticeofDisqualificationEnglish = 1
        NoticeofDisqualificationSpanish = 2
        NoticeofViolationEnglish = 3
        NoticeofViolationSpanish = 4
    End Enum

End Namespace

Namespace TALMEBEX.ClinicServicesDataModule.Interface.Services

    Public Interface IClinicServicesDataModuleService
        ReadOnly Property BenefitFamily As BusinessEntities.cBenefitFamily
        ''' <summary>
        ''' Settable so a screen can switch participants; ShowFamily also resets it on each load.
        ''' </summary>
        Property CurrentParticipant As BusinessEntities.cParticipant
        ''' <summary>Raised when the family is (re)loaded from the data file.</summary>
        Event FamilyLoaded As EventHandler
        ''' <summary>
        ''' The implementation in Services.vb returns True after writing the file; a failure comes
        ''' back as an exception rather than False.
        ''' </summary>
        Function SaveBenefitFamily() As Boolean
        Sub RefreshFamily()
    End Interface

End Namespace
