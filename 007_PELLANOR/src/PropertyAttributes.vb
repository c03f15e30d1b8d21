''' <summary>
''' Event-argument classes carry either a new Boolean state or no data, and PCKAttribute records
''' metadata for a property: its kind, format string, width, display name and readonly, editable and
''' saveable flags. Each constructor overload chains to the fullest one, which stores every setting.
''' The MessageID overload also stores a message id and object, and Name then resolves the label
''' through CustomMessages instead of returning the stored text. OverridableFormatAttribute lets a
''' format assigned at runtime take precedence over the one fixed in the declaration.
''' </summary>
Public Class IsChangedChangedEventArgs
  Inherits System.EventArgs
  Private mNewState As Boolean

  Public Sub New(ByVal newState As Boolean)

    mNewState = newState

  End Sub

  Public Property NewState() As Boolean
    Get
      Return mNewState
    End Get
    Set(ByVal Value As Boolean)
      mNewState = Value
    End Set
  End Property
End Class

''' <summary>
''' Holds the validity state that was reached, set once by the constructor but still writable by
''' handlers.
''' </summary>
Public Class IsValidChangedEventArgs
  Inherits System.EventArgs
  Private mNewState As Boolean

  Public Sub New(ByVal newState As Boolean)

    mNewState = newState

  End Sub

  Public Property NewState() As Boolean
    Get
      Return mNewState
    End Get
    Set(ByVal Value As Boolean)
      mNewState = Value
    End Set
  End Property
End Class

Public Class ClearedEventArgs
  Inherits System.EventArgs
End Class

Public Class ClearingEventArgs
  Inherits System.EventArgs
End Class

Public Class IdChangedEventArgs
  Inherits System.EventArgs
End Class

Public Class SavedEventArgs
  Inherits System.EventArgs
End Class

Public Class SavingEventArgs
  Inherits System.EventArgs
End Class

Public Class DeletedEventArgs
  Inherits System.EventArgs
End Class


Public Class PCKAttribute
  Inherits System.Attribute
  Private mPropertyType As PropertyType
  Private mFormat As String
  Private mWidth As Integer
  Private mName As String
  Private mReadonly As Boolean
  Private mEditable As Boolean
  Private mSaveable As Boolean
  ''' <summary>
  ''' Zero, the default unless the MessageID overload sets it, means Name returns the stored text
  ''' unchanged.
  ''' </summary>
  Private mMessageId As Integer
  Private mObject As String
  ''' <summary>
  ''' Readonly and Editable become False, and Saveable keeps its default of True.
  ''' </summary>
  Public Sub New(ByVal PropertyType As PropertyType, ByVal Format As String, ByVal Width As Integer, ByVal Name As String)
    Me.New(PropertyType, Format, Width, Name, False, False)
  End Sub

  Public Sub New(ByVal PropertyType As PropertyType, ByVal Format As String, ByVal Width As Integer, ByVal Name As String, ByVal [Readonly] As Boolean)
    Me.New(PropertyType, Format, Width, Name, [Readonly], False)
  End Sub

  ''' <summary>
  ''' Flags are chained as False, then a nonzero MessageID switches Name over to message lookup.
  ''' </summary>
  Public Sub New(ByVal PropertyType As PropertyType, ByVal Format As String, ByVal Width As Integer, ByVal Name As String, ByVal MessageID As Integer, ByVal [Object] As String)
    Me.New(PropertyType, Format, Width, Name, False, False)
    mMessageId = MessageID
    mObject = [Object]
  End Sub

  ''' <summary>
  ''' Every other overload ends up here; Saveable defaults to True, so only an explicit False marks
  ''' a property as not saved.
  ''' </summary>
  Public Sub New(ByVal PropertyType As PropertyType, Optional ByVal Format As String = "", Optional ByVal Width As Integer = 0, Optional ByVal Name As String = "", Optional ByVal [Readonly] As Boolean = False, Optional ByVal Editable As Boolean = False, Optional ByVal Saveable As Boolean = True)
    mPropertyType = PropertyType
    mFormat = Format
    mWidth = Width
    mName = Name
    mReadonly = [Readonly]
    mEditable = Editable
    mSaveable = Saveable
  End Sub

  Public ReadOnly Property Editable() As Boolean
    Get
      Return mEditable
    End Get
  End Property


  Public ReadOnly Property PropertyType() As PropertyType
    Get
      Return mPropertyType
    End Get
  End Property
  Public Overridable ReadOnly Property Format() As String
    Get
      Return mFormat
    End Get
  End Property
  Public ReadOnly Property Width() As Integer
    Get
      Return mWidth
    End Get
  End Property
  Public ReadOnly Property Name() As String
    Get
      If mMessageId = 0 Then
        Return mName
      Else
        ' Runs on every read, passing the stored name, id and object to the lookup and converting
        ' the result with CStr.
        Return CStr(CustomMessages.GetMessage(mName, mMessageId, mObject))
      End If
    End Get
  End Property
  Public ReadOnly Property [Readonly]() As Boolean
    Get
      Return mReadonly
    End Get
  End Property
  Public ReadOnly Property Saveable() As Boolean
    Get
      Return mSaveable
    End Get
  End Property
End Class
'' <summary>
'' An attribute that lets you change the format at runtime, by setting the OverriddenFormat property.
'' </summary>
Public Class OverridableFormatAttribute
  Inherits PCKAttribute

  Public Sub New(ByVal propertyType As PropertyType, ByVal format As String, ByVal width As Integer, ByVal name As String)
    ' Fixes Readonly and Editable at False and Saveable at True, so callers cannot change those
    ' flags.
    MyBase.New(propertyType, format, width, name, False, False, True)
  End Sub

  Public Property OverriddenFormat As String

  Public Overrides ReadOnly Property Format As String
    Get
      ' Nothing, empty or whitespace-only text such as "  " falls back to the declared format,
      ' while "N2" replaces it.
      If Not String.IsNullOrWhiteSpace(OverriddenFormat) Then
        Return OverriddenFormat
      Else
        Return MyBase.Format
      End If
    End Get
  End Property
End Class
