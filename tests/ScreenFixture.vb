Imports System.IO
Imports System.Reflection
Imports TALMEBEX.Shell
Imports TALMEBEX.ClinicServices.ParticipantViolations

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The program as a user starts it, on a copy of the shipped data file.</summary>
Public Class Screen
    Implements IDisposable

    ''' <summary>
    ''' Each instance gets its own temp folder named with a fresh Guid. The data file, and the
    ''' reports folder printed beside it, therefore belong to one test, and Dispose deletes the
    ''' whole folder.
    ''' </summary>
    Public ReadOnly DataFile As String = Path.Combine(Path.GetTempPath(), "clinic-" & Guid.NewGuid().ToString("N"), "ClinicData.xml")
    Public Host As HostForm

    ''' <summary>
    ''' Copies the shipped ClinicData.xml from the test output folder. When editData is given, it
    ''' rewrites the XML as plain text before the copy is written, so a test can change data with
    ''' Replace or Regex.
    ''' </summary>
    Public Sub New(Optional ByVal editData As Func(Of String, String) = Nothing)
        Directory.CreateDirectory(Path.GetDirectoryName(DataFile))
        Dim data As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ClinicData.xml"))
        File.WriteAllText(DataFile, If(editData Is Nothing, data, editData(data)))
        Start()
    End Sub

    ''' <summary>
    ''' Disposes any earlier host and builds a new one over the same data file. Calling it again
    ''' after a save therefore reads back only what was written. DoEvents lets the shown form's
    ''' queued messages run before anything is asserted.
    ''' </summary>
    Public Sub Start()
        If Host IsNot Nothing Then Host.Dispose()
        Host = Program.CreateHost(DataFile)
        Host.Show()
        Application.DoEvents()
    End Sub

    Public ReadOnly Property View As ParticipantViolations
        Get
            Return CType(Host.Screen, ParticipantViolations)
        End Get
    End Property

    Public ReadOnly Property Presenter As ParticipantViolationsPresenter
        Get
            ' The presenter is the view's private _presenter field, reached through Field.
            Return Field(Of ParticipantViolationsPresenter)("_presenter")
        End Get
    End Property

    Public ReadOnly Property Messages As String()
        Get
            Return Host.lstMessages.Items.Cast(Of String)().ToArray()
        End Get
    End Property

    ''' <summary>
    ''' DeclaredOnly means each class level returns only its own fields. Field therefore walks the
    ''' base types itself to reach private fields of base classes.
    ''' </summary>
    Private Const FieldFlags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly

    ''' <summary>A control or field of the screen, by its name.</summary>
    Public Function Field(Of T)(ByVal name As String) As T
        ' At each level the exact name is tried, then the name with a leading underscore. If no
        ' level has either, type becomes Nothing after the top of the hierarchy, and the next
        ' GetField call throws NullReferenceException.
        Dim type As Type = View.GetType()
        Do
            Dim f = If(type.GetField(name, FieldFlags), type.GetField("_" & name, FieldFlags))
            If f IsNot Nothing Then Return CType(f.GetValue(View), T)
            type = type.BaseType
        Loop
    End Function

    Public Function Click(ByVal buttonName As String, ParamArray answers As String()) As List(Of String)
        Return Answering(Sub() Field(Of Button)(buttonName).PerformClick(), answers)
    End Function

    ''' <summary>Runs the action and answers each modal dialog it opens with the next button text;
    ''' gives back the captions of the dialogs answered.</summary>
    Public Shared Function Answering(ByVal action As Action, ByVal answers As String(), Optional ByVal prepare As Action(Of Form) = Nothing) As List(Of String)
        Dim captions As New List(Of String)
        Dim pending As New Queue(Of String)(answers)
        ' This is a Windows Forms timer, so Tick runs on the UI thread inside the message loop of
        ' any modal dialog the action opens. That is what lets a blocking ShowDialog be answered
        ' every 50 ms.
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    ' The last modal form in OpenForms is taken as the dialog to answer, so a
                    ' nested dialog is answered before its parent.
                    Dim dialog = Application.OpenForms.Cast(Of Form)().ToArray().LastOrDefault(Function(f) f.Modal)
                    ' Each tick answers at most one dialog. Once the answers run out, later
                    ' dialogs are left open.
                    If dialog Is Nothing OrElse pending.Count = 0 Then Return
                    captions.Add(dialog.Text)
                    If prepare IsNot Nothing Then prepare(dialog)
                    Dim text As String = pending.Dequeue()
                    ' Ampersands are removed so that mnemonic text such as "&Yes" matches "Yes".
                    ' First throws if no button has that text.
                    AllControls(dialog).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
                End Sub
            timer.Start()
            action()
        End Using
        Application.DoEvents()
        Return captions
    End Function

    Public Shared Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        ' Depth-first and recursive: each control comes before its own children.
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The host is disposed before the folder is deleted, and the delete is recursive so that
        ' printed reports go too.
        Host.Dispose()
        Directory.Delete(Path.GetDirectoryName(DataFile), True)
    End Sub
End Class
