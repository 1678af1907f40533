Imports System.IO
Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.Infrastructure
Imports TALMEBEX.CSViewModule
Imports TALMEBEX.ClinicServices.ParticipantViolations

''' <summary>The start: the data file, the root WorkItem with every service, and the screen in its host.</summary>
Public Module Program

    <STAThread()>
    Public Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        ' The first command-line argument names the data file. Without one, ClinicData.xml next to
        ' the executable is used.
        Dim dataFile As String = If(args.Length > 0, args(0), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ClinicData.xml"))
        ' Run shows the host and returns only when it closes.
        Application.Run(CreateHost(dataFile))
    End Sub

    ''' <summary>Builds the screen through the WorkItem, as the clinic program loads a SmartPart.</summary>
    Public Function CreateHost(ByVal dataFile As String) As HostForm
        ' One store is shared by every service, so all of them read and save the same file.
        Dim store As New ClinicDataStore(dataFile)
        Dim workItem As New WorkItem
        ' The host is created before the services because it is itself registered as the
        ' message-area service.
        Dim host As New HostForm(workItem)
        Dim codes As New CodeController.CodeService(store)
        ' Both are kept in locals because each is registered and also handed to the signature
        ' capture service.
        Dim systemAdmin As New SystemAdminCSProxyService.SystemAdminClinicService(store)
        ' Services are keyed by the interface type given to Add. Adding a second service under the
        ' same type replaces the first.
        With workItem.Services
            .Add(Of IMessageAreaService)(host)
            .Add(Of CodeController.Interface.Services.ICodeService)(codes)
            .Add(Of ErrorMessageController.Interface.Services.IErrorMessageService)(New ErrorMessageController.ErrorMessageService(store))
            .Add(Of SystemParameterController.Interface.Services.ISystemParameterService)(New SystemParameterController.SystemParameterService(store))
            .Add(Of LAClinicCountiesController.Interface.Services.ILocalAgencyService)(New LAClinicCountiesController.LocalAgencyService(store))
            .Add(Of LoginController.Interface.Services.ILoginService)(New LoginController.LoginService(store))
            .Add(Of SystemAdminCSProxyService.ISystemAdminClinicService)(systemAdmin)
            .Add(Of UIOutPutController.Interface.Services.IUIOutputService)(New UIOutPutController.UIOutputService(store))
            .Add(Of SignatureCaptureController.Interface.Services.ISignatureCaptureService)(New SignatureCaptureController.SignatureCaptureService(systemAdmin, codes))
            .Add(Of Infrastructure.Interface.Services.IEntityTranslatorService)(New Infrastructure.Services.EntityTranslatorService())
            .Add(Of ClinicServicesDataModule.Interface.Services.IClinicServicesDataModuleService)(New ClinicServicesDataModule.ClinicServicesDataModuleService(store))
        End With
        ' This comes after all registrations because building the screen resolves its constructor
        ' parameters and ServiceDependency properties at once, and a missing one throws.
        ' ShowScreen must also precede Run so that OnLoad finds Screen set.
        host.ShowScreen(workItem.Items.AddNew(Of ParticipantViolations)())
        Return host
    End Function

End Module
