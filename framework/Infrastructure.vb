Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Xml.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Validation

Namespace TALMEBEX.Infrastructure.Interface.BusinessEntities

    ''' <summary>
    ''' Bindable list with lookups by property values. A key of the hashtable is a property name;
    ''' strings match after Trim, other values by Equals.
    ''' </summary>
    Public Class ClientList(Of T)
        Inherits BindingList(Of T)

        Public Sub FindIntheList(ByVal searchItems As Hashtable, ByVal result As ClientList(Of T))
            For Each item As T In Me
                If Matches(item, searchItems) Then result.Add(item)
            Next
        End Sub

        Public Sub FindFirstInTheList(ByVal searchItems As Hashtable, ByRef result As T)
            Dim found As T = FindFirstInTheList(searchItems)
            If found IsNot Nothing Then result = found
        End Sub

        Public Function FindFirstInTheList(ByVal searchItems As Hashtable) As T
            Return Me.FirstOrDefault(Function(item) Matches(item, searchItems))
        End Function

        Private Shared Function Matches(ByVal item As T, ByVal searchItems As Hashtable) As Boolean
            For Each key As String In searchItems.Keys
                Dim value As Object = item.GetType().GetProperty(key).GetValue(item, Nothing)
                Dim wanted As Object = searchItems(key)
                If TypeOf value Is String AndAlso TypeOf wanted Is String Then
                    If CStr(value).Trim() <> CStr(wanted).Trim() Then Return False
                ElseIf Not Object.Equals(value, wanted) Then
                    Return False
                End If
            Next
            Return True
        End Function
    End Class

    ''' <summary>
    ''' Base of the stored entities: an ID, whether the record is new, and change notification so
    ''' that a bound list reports edited items.
    ''' </summary>
    Public MustInherit Class BusinessEntity
        Implements INotifyPropertyChanged

        Public Property ID As Guid
        <XmlIgnore()> Public Property isNew As Boolean
        ''' <summary>Changed since it was loaded or saved.</summary>
        <XmlIgnore()> Public Property IsDirty As Boolean

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub SetField(Of TValue)(ByRef field As TValue, ByVal value As TValue, <CallerMemberName()> Optional ByVal name As String = Nothing)
            If Object.Equals(field, value) Then Return
            field = value
            IsDirty = True
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
        End Sub

        ''' <summary>Adds a rule's message number with the display names that fill it.</summary>
        Protected Sub AddResult(ByVal results As ValidationResults, ByVal messageNumber As Integer, ByVal ParamArray propertyNames As String())
            results.AddResult(New WICValidationResult(propertyNames.ToList(), messageNumber.ToString(), Me, propertyNames(0), Nothing, Nothing))
        End Sub
    End Class

    Public Interface IUnitAccess
        ReadOnly Property CanAdd As Boolean
        ReadOnly Property CanEdit As Boolean
        ReadOnly Property CanDelete As Boolean
    End Interface

    ''' <summary>A validation result whose Message is an error-message number, filled from the
    ''' property names.</summary>
    Public Class WICValidationResult
        Inherits ValidationResult

        Public ReadOnly Property Parameters As Object()

        Public Sub New(ByVal propertyNames As List(Of String), ByVal message As String, ByVal target As Object, ByVal key As String, ByVal tag As String, ByVal validator As Validator)
            MyBase.New(message, target, key, tag, validator)
            Parameters = propertyNames.ToArray()
        End Sub
    End Class

End Namespace

Namespace TALMEBEX.Infrastructure.Interface.Services
    Public Interface IEntityTranslatorService
    End Interface
End Namespace
