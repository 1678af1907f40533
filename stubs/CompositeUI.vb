' Stand-in for the Composite UI Application Block (CAB) and ObjectBuilder, which no registry serves:
' a WorkItem with its services, a builder that injects <ServiceDependency()> constructor parameters
' and properties and fills <CreateNew()> setters, and event topics fired by name.
Imports System.Reflection

Namespace Microsoft.Practices.CompositeUI

    <AttributeUsage(AttributeTargets.Parameter Or AttributeTargets.Property)>
    Public Class ServiceDependencyAttribute
        Inherits Attribute
    End Class

    Public Class WorkItem
        Public ReadOnly Property Services As New ServiceCollection
        Public ReadOnly Property Items As ManagedObjectCollection
        Private ReadOnly _subscribers As New Dictionary(Of String, List(Of Action(Of Object, EventArgs)))

        Public Sub New()
            Items = New ManagedObjectCollection(Me)
            Services.Add(Of WorkItem)(Me)
        End Sub

        ''' <summary>Calls every subscriber of the topic with (sender, e).</summary>
        Public Sub FireTopic(ByVal topic As String, ByVal sender As Object, ByVal e As EventArgs)
            If _subscribers.ContainsKey(topic) Then
                For Each subscriber In _subscribers(topic).ToArray()
                    ' Subscribers run synchronously on the caller's thread, and the Thread option
                    ' of EventSubscription is ignored in this stub. CAB marshals
                    ' ThreadOption.UserInterface handlers to the UI thread.
                    subscriber(sender, e)
                Next
            End If
        End Sub

        Friend Sub Subscribe(ByVal target As Object)
            For Each method In target.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
                For Each subscription As EventBroker.EventSubscriptionAttribute In method.GetCustomAttributes(GetType(EventBroker.EventSubscriptionAttribute), True)
                    If Not _subscribers.ContainsKey(subscription.Topic) Then _subscribers(subscription.Topic) = New List(Of Action(Of Object, EventArgs))
                    Dim handler As MethodInfo = method
                    _subscribers(subscription.Topic).Add(Sub(sender, e) handler.Invoke(target, New Object() {sender, e}))
                Next
            Next
        End Sub
    End Class

    Public Class ServiceCollection
        Private ReadOnly _services As New Dictionary(Of Type, Object)

        Public Sub Add(Of T)(ByVal service As T)
            _services(GetType(T)) = service
        End Sub

        Public Function [Get](Of T)(ByVal ensureExists As Boolean) As T
            Return CType([Get](GetType(T), ensureExists), T)
        End Function

        Public Function [Get](ByVal serviceType As Type, ByVal ensureExists As Boolean) As Object
            If _services.ContainsKey(serviceType) Then Return _services(serviceType)
            ' In this stub a missing service throws InvalidOperationException. CAB's
            ' ServiceCollection throws ServiceMissingException.
            If ensureExists Then Throw New InvalidOperationException("Service not found: " & serviceType.FullName)
            Return Nothing
        End Function
    End Class

    ''' <summary>Builds objects: constructor and property injection from the services, a new built
    ''' instance for each setter marked CreateNew, and registration of event subscriptions.</summary>
    Public Class ManagedObjectCollection
        Private ReadOnly _workItem As WorkItem

        Friend Sub New(ByVal workItem As WorkItem)
            _workItem = workItem
        End Sub

        Public Function AddNew(Of T)() As T
            Return CType(Build(GetType(T)), T)
        End Function

        Private Function Build(ByVal type As Type) As Object
            Dim constructor = type.GetConstructors().OrderByDescending(Function(c) c.GetParameters().Length).First()
            Dim arguments = constructor.GetParameters().Select(Function(p) _workItem.Services.Get(p.ParameterType, True)).ToArray()
            Dim item = constructor.Invoke(arguments)
            For Each prop In type.GetProperties()
                Dim setter = prop.GetSetMethod()
                If setter Is Nothing Then Continue For
                If prop.IsDefined(GetType(ServiceDependencyAttribute), True) Then
                    prop.SetValue(item, _workItem.Services.Get(prop.PropertyType, True), Nothing)
                ElseIf setter.IsDefined(GetType(ObjectBuilder.CreateNewAttribute), True) Then
                    prop.SetValue(item, Build(prop.PropertyType), Nothing)
                End If
            Next
            _workItem.Subscribe(item)
            Return item
        End Function
    End Class

End Namespace

Namespace Microsoft.Practices.CompositeUI.SmartParts
    <AttributeUsage(AttributeTargets.Class)>
    Public Class SmartPartAttribute
        Inherits Attribute
    End Class
End Namespace

Namespace Microsoft.Practices.CompositeUI.EventBroker
    Public Enum ThreadOption
        ''' <summary>
        ''' CAB's ThreadOption also has Publisher and Background. Only UserInterface exists here.
        ''' </summary>
        UserInterface
    End Enum

    <AttributeUsage(AttributeTargets.Method, AllowMultiple:=True)>
    Public Class EventSubscriptionAttribute
        Inherits Attribute

        Public ReadOnly Property Topic As String
        Public Property Thread As ThreadOption

        Public Sub New(ByVal topic As String)
            Me.Topic = topic
        End Sub
    End Class
End Namespace

Namespace Microsoft.Practices.ObjectBuilder
    <AttributeUsage(AttributeTargets.Method Or AttributeTargets.Property Or AttributeTargets.Parameter)>
    Public Class CreateNewAttribute
        Inherits Attribute
    End Class
End Namespace
