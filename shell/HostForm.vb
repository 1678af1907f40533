Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.CSViewModule

''' <summary>The clinic services window: Save, Refresh and Close, the screen, and the message area.</summary>
Public Class HostForm
    Inherits Form
    Implements IMessageAreaService

    ''' <summary>
    ''' The buttons and both lists are public so that tests can click the buttons and read the shown
    ''' alerts.
    ''' </summary>
    Public ReadOnly btnSave As New Button With {.Text = "&Save", .Location = New Point(4, 4)}
    Public ReadOnly btnRefresh As New Button With {.Text = "&Refresh", .Location = New Point(84, 4)}
    Public ReadOnly btnClose As New Button With {.Text = "&Close", .Location = New Point(164, 4)}
    Public ReadOnly lstMessages As New ListBox With {.Dock = DockStyle.Fill, .ForeColor = Color.DarkRed}
    Public ReadOnly lstAlerts As New ListBox With {.Dock = DockStyle.Right, .Width = 300}
    ''' <summary>
    ''' ShowScreen sets this property. OnLoad calls Screen.Show, so ShowScreen has to run before the
    ''' form loads.
    ''' </summary>
    Public Property Screen As Form
    Public ReadOnly Property WorkItem As WorkItem

    Public Sub New(ByVal workItem As WorkItem)
        Me.WorkItem = workItem
        Text = "Clinic Services"
        ClientSize = New Size(960, 720)
        Dim buttons As New Panel With {.Dock = DockStyle.Top, .Height = 30}
        Dim messageArea As New Panel With {.Dock = DockStyle.Bottom, .Height = 90}
        buttons.Controls.AddRange(New Control() {btnSave, btnRefresh, btnClose})
        messageArea.Controls.AddRange(New Control() {lstMessages, lstAlerts})
        Controls.AddRange(New Control() {buttons, messageArea})
        ' Save and Refresh only fire WorkItem topics. What happens next depends on which methods
        ' subscribed to those topics when the WorkItem built the screen. A topic with no
        ' subscriber does nothing.
        AddHandler btnSave.Click, Sub() WorkItem.FireTopic(EventTopicNames.Save, Me, EventArgs.Empty)
        AddHandler btnRefresh.Click, Sub() WorkItem.FireTopic(EventTopicNames.RefreshFamily, Me, EventArgs.Empty)
        ' Close goes through OnFormClosing, so the Close topic is fired there rather than here.
        AddHandler btnClose.Click, Sub() Close()
    End Sub

    Public Sub ShowScreen(ByVal screen As Form)
        Me.Screen = screen
        screen.FormBorderStyle = FormBorderStyle.None
        screen.Dock = DockStyle.Fill
        ' The screen is borderless and fills the space between the button panel and the message
        ' panel. It scrolls when its content is larger than that space.
        screen.AutoScroll = True
        Controls.Add(screen)
        ' Docking lays controls out from the back of the z-order to the front. Bringing the Fill
        ' screen to the front lays it out last, so it takes only what the Top and Bottom panels
        ' leave.
        screen.BringToFront()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Screen.Show()
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        ' Subscribers get EventArgs.Empty rather than e, so they cannot cancel the close. They run
        ' before the FormClosing event is raised.
        WorkItem.FireTopic(EventTopicNames.Close, Me, EventArgs.Empty)
        MyBase.OnFormClosing(e)
    End Sub

    Public Sub ShowSystemMessages(ByVal messages As IList(Of String)) Implements IMessageAreaService.ShowSystemMessages
        ' Each call replaces the whole list. An empty list clears the area.
        lstMessages.Items.Clear()
        lstMessages.Items.AddRange(messages.ToArray())
    End Sub

    Public Sub ShowFamilyAlerts(ByVal alerts As IList(Of String)) Implements IMessageAreaService.ShowFamilyAlerts
        lstAlerts.Items.Clear()
        lstAlerts.Items.AddRange(alerts.ToArray())
    End Sub
End Class
