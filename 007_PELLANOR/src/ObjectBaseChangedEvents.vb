' Makes data binding see one "Changed" event per property of ObjectBase. ObjectBaseChangedEvents
' wraps the type description provider already registered for ObjectBase. Descriptor takes that
' provider's descriptor and adds a ChangedEvent for each property it reports. ChangedEvent turns
' each EventHandler subscription into a PropertyChanged handler on the object, and keeps that
' handler so the matching unsubscribe can remove it.
Imports System.ComponentModel

''' <summary>
''' Mono sin databinding lytter ikke på INotifyPropertyChanged, bare på en &lt;Egenskap&gt;Changed-hendelse.
''' Denne gir hver egenskap i et ObjectBase en slik hendelse, som slippes fra PropertyChanged
''' (med egenskapens navn eller tomt navn). Registreres av ObjectBase bare under Mono.
''' </summary>
Friend Class ObjectBaseChangedEvents
    Inherits TypeDescriptionProvider

    Public Sub New()
        ' Chaining to the current provider keeps its properties and other type information; only
        ' the event list is extended.
        MyBase.New(TypeDescriptor.GetProvider(GetType(ObjectBase)))
    End Sub

    Public Overrides Function GetTypeDescriptor(objectType As Type, instance As Object) As ICustomTypeDescriptor
        Return New Descriptor(MyBase.GetTypeDescriptor(objectType, instance))
    End Function

    Private Class Descriptor
        Inherits CustomTypeDescriptor

        Public Sub New(parent As ICustomTypeDescriptor)
            MyBase.New(parent)
        End Sub

        Public Overrides Function GetEvents() As EventDescriptorCollection
            Return GetEvents(Nothing)
        End Function

        Public Overrides Function GetEvents(attributes() As Attribute) As EventDescriptorCollection
            ' The base events are kept, and one "<Property>Changed" event is appended for each
            ' property the chained descriptor reports.
            Dim events As New List(Of EventDescriptor)(MyBase.GetEvents(attributes).Cast(Of EventDescriptor))
            For Each p As PropertyDescriptor In GetProperties()
                events.Add(New ChangedEvent(p))
            Next
            ' True makes the returned collection read-only.
            Return New EventDescriptorCollection(events.ToArray, True)
        End Function
    End Class

    Private Class ChangedEvent
        Inherits EventDescriptor

        ' Hver lytter sin PropertyChanged-videresender, per objekt, for RemoveEventHandler
        Private Shared ReadOnly Relays As New Runtime.CompilerServices.ConditionalWeakTable(Of Object, Dictionary(Of Tuple(Of String, [Delegate]), PropertyChangedEventHandler))
        Private ReadOnly mProperty As PropertyDescriptor

        Public Sub New(p As PropertyDescriptor)
            MyBase.New(p.Name & "Changed", Nothing)
            mProperty = p
        End Sub

        Public Overrides ReadOnly Property ComponentType As Type
            Get
                Return mProperty.ComponentType
            End Get
        End Property

        Public Overrides ReadOnly Property EventType As Type
            Get
                ' Binding hands these events plain EventHandler delegates, so AddEventHandler
                ' casts the value to EventHandler.
                Return GetType(EventHandler)
            End Get
        End Property

        Public Overrides ReadOnly Property IsMulticast As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides Sub AddEventHandler(component As Object, value As [Delegate])
            Dim handler = DirectCast(value, EventHandler)
            Dim relay As PropertyChangedEventHandler =
                Sub(sender, e)
                    ' With mProperty "Navn", the handler fires for PropertyChanged "Navn", "" or
                    ' Nothing, but not for "Alder".
                    If String.IsNullOrEmpty(e.PropertyName) OrElse e.PropertyName = mProperty.Name Then handler(sender, EventArgs.Empty)
                End Sub
            ' The key pairs the property name with the delegate, so one handler attached to two
            ' properties gets two relays. The weak table lets an entry go once the object itself
            ' is collected.
            Relays.GetOrCreateValue(component)(Tuple.Create(mProperty.Name, value)) = relay
            AddHandler DirectCast(component, ObjectBase).PropertyChanged, relay
        End Sub

        Public Overrides Sub RemoveEventHandler(component As Object, value As [Delegate])
            Dim relay As PropertyChangedEventHandler = Nothing
            Dim key = Tuple.Create(mProperty.Name, value)
            ' A handler that was never added is not found, so nothing is removed.
            If Relays.GetOrCreateValue(component).TryGetValue(key, relay) Then
                RemoveHandler DirectCast(component, ObjectBase).PropertyChanged, relay
                Relays.GetOrCreateValue(component).Remove(key)
            End If
        End Sub
    End Class
End Class
