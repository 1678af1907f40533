' Declares what an implementer must provide: the current participant violation and sanction,
' binding of header and detail data, focus, save and close preparation, adding a benefit
' restriction, and print data.
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities
Imports TALMEBEX.ClinicServicesDataModule.Interface.BusinessEntities.Custom


Public Interface IParticipantViolations
    ReadOnly Property CurrentParticipantViolation() As cParticipantViolation
    Sub BindParticipantHeaderData()
    Sub BindData()
    Sub SetFocus()
    Sub PrepareToSave()
    ReadOnly Property CurrentParticipantSanction() As cParticipantSanction
    Sub AddParticipantBenefitRestriction()
    Function GetParticipantViolationPrint() As ParticipantViolationPrint
    Sub PrepareToClose()

End Interface
