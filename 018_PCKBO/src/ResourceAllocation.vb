Imports PELLANOR

''' <summary>
''' En ressursreservasjon. Ledetekstene på statusene og gruppene (PCKBOAttribute) er navnene
''' skjermbildene for registrene og knappene i programinnstillingene bruker.
''' </summary>
Public Class ResourceAllocation
    ''' <summary>
    ''' Each of the four fields gets its own new, unsaved instance when a ResourceAllocation is
    ''' built, so the properties below never return Nothing.
    ''' </summary>
    Private mResourceAllocationStatus1 As New ResourceAllocationStatus1
    Private mResourceAllocationStatus2 As New ResourceAllocationStatus2
    Private mResourceAllocationGroup1 As New ResourceAllocationGroup1
    Private mResourceAllocationGroup2 As New ResourceAllocationGroup2

    ''' <summary>
    ''' These properties have no setter and return the same instance on every call: the object can
    ''' be altered but not replaced. The captions "Status 1" through "Gruppe 2" are the labels the
    ''' screens show.
    ''' </summary>
    <PCKBOAttribute(PropertyType.PCKObject, "", 100, "Status 1")>
    Public ReadOnly Property ResourceAllocationStatus1 As ResourceAllocationStatus1
        Get
            Return mResourceAllocationStatus1
        End Get
    End Property
    <PCKBOAttribute(PropertyType.PCKObject, "", 100, "Status 2")>
    Public ReadOnly Property ResourceAllocationStatus2 As ResourceAllocationStatus2
        Get
            Return mResourceAllocationStatus2
        End Get
    End Property
    <PCKBOAttribute(PropertyType.PCKObject, "", 100, "Gruppe 1")>
    Public ReadOnly Property ResourceAllocationGroup1 As ResourceAllocationGroup1
        Get
            Return mResourceAllocationGroup1
        End Get
    End Property
    <PCKBOAttribute(PropertyType.PCKObject, "", 100, "Gruppe 2")>
    Public ReadOnly Property ResourceAllocationGroup2 As ResourceAllocationGroup2
        Get
            Return mResourceAllocationGroup2
        End Get
    End Property
End Class
