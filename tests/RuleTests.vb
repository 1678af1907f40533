Imports Xunit
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom

''' <summary>The rules of the entities, as the presenter runs them.</summary>
Public Class RuleTests

    ''' <summary>
    ''' Runs the Enterprise Library validators for T and renders each result as its message code
    ''' followed by its comma-joined parameters, for example "9002 End Date,Start Date". Cast throws
    ''' if any result is not a WICValidationResult.
    ''' </summary>
    Private Shared Function Broken(Of T)(ByVal target As T) As String()
        Return Validation.Validate(Of T)(target).Cast(Of WICValidationResult)().Select(Function(r) r.Message & " " & String.Join(",", r.Parameters)).ToArray()
    End Function

    <Fact>
    Public Sub AViolationNeedsADateAndAType()
        ' A new violation already has a date, so only the type is missing at first.
        Dim violation As New cParticipantViolation(Guid.NewGuid())
        Assert.Equal({"9001 Violation Type"}, Broken(violation))
        violation.ViolationDt = Nothing
        ' A whitespace-only type counts as missing. The date error is listed before the type
        ' error.
        violation.ViolationTypeCd = " "
        Assert.Equal({"9001 Violation Date", "9001 Violation Type"}, Broken(violation))
        violation.ViolationTypeCd = "DUAL"
        violation.ViolationDt = Date.Today
        Assert.Empty(Broken(violation))
    End Sub

    <Fact>
    Public Sub ASanctionNeedsItsDatesAndTypeWithTheEndNotBeforeTheStart()
        ' The constructor gives the sanction start and end dates that already pass, so the type is
        ' the only field set here.
        Dim sanction As New cParticipantSanction(Guid.NewGuid()) With {.SanctionTypeCd = "WARN"}
        Assert.Empty(Broken(sanction))
        sanction.EndDt = sanction.StartDt.AddDays(-1)
        ' The order rule names the end date first and then the start date.
        Assert.Equal({"9002 End Date,Start Date"}, Broken(sanction))
        sanction.StartDt = Nothing
        sanction.EndDt = Nothing
        sanction.SanctionTypeCd = Nothing
        Assert.Equal({"9001 Start Date", "9001 End Date", "9001 Sanction Type"}, Broken(sanction))
    End Sub

    <Fact>
    Public Sub PrintDatesMatterOnlyWithANoticeSelected()
        ' With no notice selected, reversed dates are not checked at all. Selecting a notice turns
        ' the order rule on.
        Dim print As New ParticipantViolationPrint With {.StartDate = Date.Today, .EndDate = Date.Today.AddDays(-1)}
        Assert.Empty(Broken(print))
        print.NoticeSelected = True
        Assert.Equal({"9002 End Date,Start Date"}, Broken(print))
    End Sub

    <Fact>
    Public Sub ListsFindByTrimmedTextAndOtherValuesByEquality()
        Dim id As Guid = Guid.NewGuid()
        ' The stored codes are padded with spaces. Searching for "D" finds "D   " because text
        ' values are trimmed before comparing, while the Guid must be equal.
        Dim statuses As New ClientList(Of cParticipantStatus) From {New cParticipantStatus With {.App_Id = id, .WICStatusCd = "A   "}, New cParticipantStatus With {.App_Id = id, .WICStatusCd = "D   "}}
        ' Returns the same instance, not a copy. A key matching no item gives Nothing.
        Assert.Same(statuses(1), statuses.FindFirstInTheList(New Hashtable From {{"App_Id", id}, {"WICStatusCd", "D"}}))
        Assert.Null(statuses.FindFirstInTheList(New Hashtable From {{"App_Id", Guid.NewGuid()}, {"WICStatusCd", "D"}}))
        Dim found As New ClientList(Of cParticipantStatus)
        ' FindIntheList adds every match to the list passed in. With only App_Id given, both
        ' statuses match.
        statuses.FindIntheList(New Hashtable From {{"App_Id", id}}, found)
        Assert.Equal(2, found.Count)
    End Sub

End Class
