' Defines plain serializable types for the records exchanged with a SOAP web service, plus one
' event-argument type per asynchronous call that carries that call's outcome. XmlSerializer maps
' each data class to the XML namespace given in its SoapTypeAttribute, and it reads and writes the
' class only through its public read/write properties, so the wire format reaches the private
' fields only through those properties. The metdata result is nested: a metdata record holds time
' stamps, each time stamp holds locations, and each location holds weather elements. The other
' data classes are flat lookup records that come back as arrays. Each completed-event-args class
' keeps the object array it is given and exposes the first entry, typed, through Result, which
' rethrows the call's error or cancellation before returning anything.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace no.met.eklima
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://no.met.metdata/IMetDataService.xsd")>  _
    Public Class no_met_metdata_Metdata
        
        ''' <summary>
        ''' Root of the nested result; deserialization fills these three fields through the
        ''' properties below. A Date field cannot be Nothing, so created stays Date.MinValue when
        ''' nothing assigns it.
        ''' </summary>
        Private createdField As Date
        
        ''' <summary>
        ''' Kept as free text exactly as received; this class neither checks nor maps it.
        ''' </summary>
        Private typeField As String
        
        ''' <summary>
        ''' Outer level of the nesting. For example, 2 time stamps, each with 3 locations that carry
        ''' 4 weather elements apiece, hold 2*3*4 = 24 readings, reached as
        ''' timeStamp(i).location(j).weatherElement(k). The array stays Nothing until something
        ''' assigns it, so check for Nothing before looping over it.
        ''' </summary>
        Private timeStampField() As no_met_metdata_TimeStamp
        
        '''<remarks/>
        Public Property created() As Date
            Get
                ' Date is a value type, so callers get their own copy, and changing it does not
                ' touch this record.
                Return Me.createdField
            End Get
            Set
                Me.createdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property type() As String
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property timeStamp() As no_met_metdata_TimeStamp()
            Get
                ' Returns the stored array reference itself, so writing to its elements from
                ' outside changes this record's contents.
                Return Me.timeStampField
            End Get
            Set
                ' Keeps the caller's array without copying it, so the caller and this record share
                ' one array afterward.
                Me.timeStampField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://no.met.metdata/IMetDataService.xsd")>  _
    Public Class no_met_metdata_TimeStamp
        
        ''' <summary>
        ''' Start of one time stamp's interval. Like to, it defaults to Date.MinValue when unset,
        ''' and nothing here checks that from comes before to.
        ''' </summary>
        Private fromField As Date
        
        ''' <summary>
        ''' Locations reported for this interval, the middle level of the nesting; Nothing until
        ''' assigned.
        ''' </summary>
        Private locationField() As no_met_metdata_Location
        
        ''' <summary>
        ''' End of the interval, exposed through the bracketed [to] property below.
        ''' </summary>
        Private toField As Date
        
        '''<remarks/>
        Public Property from() As Date
            Get
                Return Me.fromField
            End Get
            Set
                Me.fromField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property location() As no_met_metdata_Location()
            Get
                ' Shares the array reference with the caller, as timeStamp does on the root
                ' record.
                Return Me.locationField
            End Get
            Set
                Me.locationField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property [to]() As Date
            Get
                ' The brackets let the keyword To serve as a property name, and the identifier is
                ' still "to", so the serialized member name keeps that spelling.
                Return Me.toField
            End Get
            Set
                Me.toField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://no.met.metdata/IMetDataService.xsd")>  _
    Public Class no_met_metdata_Location
        
        ''' <summary>
        ''' An Integer has no empty state, so an id that is left out and an id sent as 0 both read
        ''' as 0 here.
        ''' </summary>
        Private idField As Integer
        
        ''' <summary>
        ''' Separate from the type field on the root record, even though the names match; neither
        ''' one is checked against the other.
        ''' </summary>
        Private typeField As String
        
        ''' <summary>
        ''' Innermost array of the nesting; each entry carries one element id, a quality number and
        ''' a value.
        ''' </summary>
        Private weatherElementField() As no_met_metdata_WeatherElement
        
        '''<remarks/>
        Public Property id() As Integer
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property type() As String
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property weatherElement() As no_met_metdata_WeatherElement()
            Get
                ' Returns the stored reference, so edits made through it show up in this location.
                Return Me.weatherElementField
            End Get
            Set
                Me.weatherElementField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://no.met.metdata/IMetDataService.xsd")>  _
    Public Class no_met_metdata_WeatherElement
        
        ''' <summary>
        ''' The id is a String here, while Location.id is an Integer, so the two cannot be compared
        ''' without converting one of them.
        ''' </summary>
        Private idField As String
        
        ''' <summary>
        ''' Kept as a raw Integer; this class enforces no range or meaning, and 0 also means unset.
        ''' </summary>
        Private qualityField As Integer
        
        ''' <summary>
        ''' The reading is kept as text. Callers convert it themselves, and that conversion can fail
        ''' when the text is not numeric.
        ''' </summary>
        Private valueField As String
        
        '''<remarks/>
        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property quality() As Integer
            Get
                ' Returns the stored number unchanged; no mapping of quality values takes place in
                ' this class.
                Return Me.qualityField
            End Get
            Set
                Me.qualityField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property value() As String
            Get
                Return Me.valueField
            End Get
            Set
                ' Inside this Set block, value names the accessor's implicit parameter, which
                ' hides the property of the same name, so the incoming value is stored. If the Set
                ' were given an explicit parameter with another name, value would resolve to the
                ' property, and this line would quietly assign the field to itself.
                Me.valueField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://no.met.metdata/IMetDataService.xsd")>  _
    Public Class no_met_metdata_CountyTypes
        
        ''' <summary>
        ''' Lookup record that pairs a county name with an Integer id under a language string;
        ''' results arrive as arrays of these.
        ''' </summary>
        Private languageField As String
        
        Private countyNameField As String
        
        ''' <summary>
        ''' Defaults to 0 when unset, which cannot be told apart from a transmitted 0.
        ''' </summary>
        Private countyIDField As Integer
        
        '''<remarks/>
        Public Property language() As String
            Get
                ' Passed through as given; the class does not validate language strings against
                ' any list.
                Return Me.languageField
            End Get
            Set
                Me.languageField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property countyName() As String
            Get
                Return Me.countyNameField
            End Get
            Set
                Me.countyNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property countyID() As Integer
            Get
                Return Me.countyIDField
            End Get
            Set
                Me.countyIDField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://no.met.metdata/IMetDataService.xsd")>  _
    Public Class no_met_metdata_PrecipitationTypes
        
        ''' <summary>
        ''' Same language-tagged layout as the county records, with both a text code and an Integer
        ''' id for each entry.
        ''' </summary>
        Private languageField As String
        
        ''' <summary>
        ''' Nothing in this class links precipitationCode to precipitationID; each is stored
        ''' independently.
        ''' </summary>
        Private precipitationCodeField As String
        
        ''' <summary>
        ''' Integer id; 0 when the response leaves it out.
        ''' </summary>
        Private precipitationIDField As Integer
        
        ''' <summary>
        ''' Free-text description, stored unchanged.
        ''' </summary>
        Private precipitationDescriptionField As String
        
        '''<remarks/>
        Public Property language() As String
            Get
                Return Me.languageField
            End Get
            Set
                Me.languageField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property precipitationCode() As String
            Get
                Return Me.precipitationCodeField
            End Get
            Set
                Me.precipitationCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property precipitationID() As Integer
            Get
                Return Me.precipitationIDField
            End Get
            Set
                Me.precipitationIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property precipitationDescription() As String
            Get
                Return Me.precipitationDescriptionField
            End Get
            Set
                Me.precipitationDescriptionField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://no.met.metdata/IMetDataService.xsd")>  _
    Public Class no_met_metdata_FlagProperties
        
        ''' <summary>
        ''' Flag lookup record holding a language string, a name, an Integer id, a description and a
        ''' text code, each kept as received.
        ''' </summary>
        Private languageField As String
        
        Private flagNameField As String
        
        ''' <summary>
        ''' Integer id; defaults to 0, like the other Integer ids in these records.
        ''' </summary>
        Private flagIDField As Integer
        
        Private flagDescriptionField As String
        
        ''' <summary>
        ''' The text code sits beside the Integer flagID; neither is derived from the other here.
        ''' </summary>
        Private flagCodeField As String
        
        '''<remarks/>
        Public Property language() As String
            Get
                Return Me.languageField
            End Get
            Set
                Me.languageField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property flagName() As String
            Get
                Return Me.flagNameField
            End Get
            Set
                Me.flagNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property flagID() As Integer
            Get
                Return Me.flagIDField
            End Get
            Set
                Me.flagIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property flagDescription() As String
            Get
                Return Me.flagDescriptionField
            End Get
            Set
                Me.flagDescriptionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property flagCode() As String
            Get
                Return Me.flagCodeField
            End Get
            Set
                Me.flagCodeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://no.met.metdata/IMetDataService.xsd")>  _
    Public Class no_met_metdata_StationProperties
        
        ''' <summary>
        ''' Station record. Fields the response leaves out keep their defaults: Nothing for the
        ''' strings, 0 for the Integers and 0.0 for the Doubles.
        ''' </summary>
        Private nameField As String
        
        ''' <summary>
        ''' Integer station number; 0 when unset.
        ''' </summary>
        Private stnrField As Integer
        
        ''' <summary>
        ''' Separate Integer number held alongside stnr; the two are not related in code.
        ''' </summary>
        Private wmoNoField As Integer
        
        ''' <summary>
        ''' Stored as an Integer, so it holds no fractional part.
        ''' </summary>
        Private amslField As Integer
        
        Private departmentField As String
        
        ''' <summary>
        ''' Integer number stored next to the department string; nothing here ties the two together.
        ''' </summary>
        Private municipalityNoField As Integer
        
        ''' <summary>
        ''' The start is split into three Integers instead of one Date, so a missing part reads 0.
        ''' Building a Date from them, as in New Date(fromYear, fromMonth, fromDay), throws
        ''' ArgumentOutOfRangeException when any part is 0, for example New Date(0, 0, 0).
        ''' </summary>
        Private fromYearField As Integer
        
        Private fromMonthField As Integer
        
        Private fromDayField As Integer
        
        ''' <summary>
        ''' The end is split the same way as the start. Check all three parts before combining them,
        ''' because a 0 in any of them makes the Date constructor throw.
        ''' </summary>
        Private toYearField As Integer
        
        Private toMonthField As Integer
        
        Private toDayField As Integer
        
        ''' <summary>
        ''' utm_e, utm_n and utm_zone are whole numbers; no conversion to or from latDec and lonDec
        ''' takes place here.
        ''' </summary>
        Private utm_eField As Integer
        
        Private utm_nField As Integer
        
        Private utm_zoneField As Integer
        
        ''' <summary>
        ''' latDec and lonDec are Doubles, unlike the Integer utm fields, and both default to 0.0
        ''' when unset.
        ''' </summary>
        Private latDecField As Double
        
        Private lonDecField As Double
        
        ''' <summary>
        ''' Separate String kept next to the Double coordinates; this class does not apply it to
        ''' them.
        ''' </summary>
        Private latLonFmtField As String
        
        '''<remarks/>
        Public Property name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property stnr() As Integer
            Get
                Return Me.stnrField
            End Get
            Set
                Me.stnrField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property wmoNo() As Integer
            Get
                Return Me.wmoNoField
            End Get
            Set
                Me.wmoNoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property amsl() As Integer
            Get
                Return Me.amslField
            End Get
            Set
                Me.amslField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property department() As String
            Get
                Return Me.departmentField
            End Get
            Set
                Me.departmentField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property municipalityNo() As Integer
            Get
                Return Me.municipalityNoField
            End Get
            Set
                Me.municipalityNoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property fromYear() As Integer
            Get
                Return Me.fromYearField
            End Get
            Set
                Me.fromYearField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property fromMonth() As Integer
            Get
                Return Me.fromMonthField
            End Get
            Set
                Me.fromMonthField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property fromDay() As Integer
            Get
                Return Me.fromDayField
            End Get
            Set
                Me.fromDayField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property toYear() As Integer
            Get
                Return Me.toYearField
            End Get
            Set
                Me.toYearField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property toMonth() As Integer
            Get
                Return Me.toMonthField
            End Get
            Set
                Me.toMonthField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property toDay() As Integer
            Get
                Return Me.toDayField
            End Get
            Set
                Me.toDayField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property utm_e() As Integer
            Get
                Return Me.utm_eField
            End Get
            Set
                Me.utm_eField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property utm_n() As Integer
            Get
                Return Me.utm_nField
            End Get
            Set
                Me.utm_nField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property utm_zone() As Integer
            Get
                Return Me.utm_zoneField
            End Get
            Set
                Me.utm_zoneField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property latDec() As Double
            Get
                Return Me.latDecField
            End Get
            Set
                Me.latDecField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property lonDec() As Double
            Get
                Return Me.lonDecField
            End Get
            Set
                Me.lonDecField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property latLonFmt() As String
            Get
                Return Me.latLonFmtField
            End Get
            Set
                Me.latLonFmtField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://no.met.metdata/IMetDataService.xsd")>  _
    Public Class no_met_metdata_ElementProperties
        
        ''' <summary>
        ''' Element record with a text code, an Integer number, descriptive strings and a date range
        ''' held as Date values, unlike the split Integer parts on station records.
        ''' </summary>
        Private elemCodeField As String
        
        ''' <summary>
        ''' Integer number kept independently of elemCode; 0 when unset.
        ''' </summary>
        Private elemNoField As Integer
        
        Private descriptionField As String
        
        ''' <summary>
        ''' Unit text, stored unchanged; no unit conversion happens in these classes.
        ''' </summary>
        Private unitField As String
        
        Private nameField As String
        
        ''' <summary>
        ''' Group string stored as given; nothing here groups records by it.
        ''' </summary>
        Private elemGroupField As String
        
        Private languageField As String
        
        ''' <summary>
        ''' fromdate and todate default to Date.MinValue when unset, and nothing checks their order.
        ''' </summary>
        Private fromdateField As Date
        
        Private todateField As Date
        
        '''<remarks/>
        Public Property elemCode() As String
            Get
                Return Me.elemCodeField
            End Get
            Set
                Me.elemCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property elemNo() As Integer
            Get
                Return Me.elemNoField
            End Get
            Set
                Me.elemNoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property unit() As String
            Get
                Return Me.unitField
            End Get
            Set
                Me.unitField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property elemGroup() As String
            Get
                Return Me.elemGroupField
            End Get
            Set
                Me.elemGroupField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property language() As String
            Get
                Return Me.languageField
            End Get
            Set
                Me.languageField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property fromdate() As Date
            Get
                ' Returns a copy of the Date value; changing the copy does not alter this record.
                Return Me.fromdateField
            End Get
            Set
                Me.fromdateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property todate() As Date
            Get
                Return Me.todateField
            End Get
            Set
                Me.todateField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://no.met.metdata/IMetDataService.xsd")>  _
    Public Class no_met_metdata_TimeSerieTypes
        
        ''' <summary>
        ''' Time-series type record. table and elemTable are plain strings and are not interpreted
        ''' here.
        ''' </summary>
        Private languageField As String
        
        ''' <summary>
        ''' Stored as text; these classes run no lookup or query against it.
        ''' </summary>
        Private tableField As String
        
        Private elemTableField As String
        
        Private serieTypeNameField As String
        
        ''' <summary>
        ''' Integer id with the usual 0 default; serieTypeName and serieTypeDescription carry its
        ''' text.
        ''' </summary>
        Private serieTypeIDField As Integer
        
        Private serieTypeDescriptionField As String
        
        '''<remarks/>
        Public Property language() As String
            Get
                Return Me.languageField
            End Get
            Set
                Me.languageField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property table() As String
            Get
                Return Me.tableField
            End Get
            Set
                Me.tableField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property elemTable() As String
            Get
                Return Me.elemTableField
            End Get
            Set
                Me.elemTableField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property serieTypeName() As String
            Get
                Return Me.serieTypeNameField
            End Get
            Set
                Me.serieTypeNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property serieTypeID() As Integer
            Get
                Return Me.serieTypeIDField
            End Get
            Set
                Me.serieTypeIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property serieTypeDescription() As String
            Get
                Return Me.serieTypeDescriptionField
            End Get
            Set
                Me.serieTypeDescriptionField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getMetDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the object array supplied when the call completes; Result reads only index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in the same assembly can create it. The exception, cancelled and
        ''' userState arguments go to the base class, which exposes them as Error, Cancelled and
        ''' UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the array reference as given, without copying.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As no_met_metdata_Metdata
            Get
                ' Throws before any result is read: a TargetInvocationException wrapping Error if
                ' the call failed, or an InvalidOperationException if it was cancelled. Handlers
                ' should check Error and Cancelled first or catch these exceptions.
                Me.RaiseExceptionIfNecessary
                ' Casts to the class type. An entry of another type throws InvalidCastException,
                ' and Nothing comes back as Nothing.
                Return CType(Me.results(0),no_met_metdata_Metdata)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getControlInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same shape as the metdata args: only the first array entry is used.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' As with every Result here, a failed or cancelled call throws at this point
                ' instead of returning.
                Me.RaiseExceptionIfNecessary
                ' With Option Strict Off, CType to String goes through the runtime conversion
                ' helpers, so a non-string entry such as a number comes back as its text rather
                ' than failing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getTimeserieTypesPropertiesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The array's first entry is expected to be an array of time-series type records.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As no_met_metdata_TimeSerieTypes()
            Get
                Me.RaiseExceptionIfNecessary
                ' Casts to an array type; a Nothing entry yields Nothing, which callers must check
                ' before indexing.
                Return CType(Me.results(0),no_met_metdata_TimeSerieTypes())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getElementsPropertiesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result type is an element-record array, the same one the two timeserie-type variants
        ''' below return.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As no_met_metdata_ElementProperties()
            Get
                Me.RaiseExceptionIfNecessary
                ' An empty array and Nothing are different outcomes; only the first throws when
                ' indexed or looped with For Each.
                Return CType(Me.results(0),no_met_metdata_ElementProperties())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getElementsFromTimeserieTypeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same element-record array result as the previous class, kept as a distinct type so each
        ''' async call has its own args class.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As no_met_metdata_ElementProperties()
            Get
                Me.RaiseExceptionIfNecessary
                ' Throws InvalidCastException if the first entry is not an element-record array.
                Return CType(Me.results(0),no_met_metdata_ElementProperties())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getElementsFromTimeserieTypeStationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Third args class returning element records; its Result behaves the same as the two
        ''' before it.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As no_met_metdata_ElementProperties()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),no_met_metdata_ElementProperties())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getStationsPropertiesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Station-record array result, shared with the three stations classes that follow.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As no_met_metdata_StationProperties()
            Get
                Me.RaiseExceptionIfNecessary
                ' The returned array is the one stored in results, not a copy.
                Return CType(Me.results(0),no_met_metdata_StationProperties())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getStationsFromTimeserieTypeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same station-record array as the previous class; error and cancellation behave the same
        ''' way.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As no_met_metdata_StationProperties()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),no_met_metdata_StationProperties())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getStationsFromTimeserieTypeElemCodesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same station-record result, kept as its own args type for its own call.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As no_met_metdata_StationProperties()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),no_met_metdata_StationProperties())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getStationsFromTimeserieTypeStationsElemCodeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Another station-record result; only index 0 of the stored array is read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As no_met_metdata_StationProperties()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),no_met_metdata_StationProperties())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getDateFormatCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' String result like the control-info args, so it converts in the same way.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Uses the same String conversion as the control-info Result: a non-string entry
                ' is turned into text instead of raising InvalidCastException.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getFlagPropertiesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The first entry is expected to be an array of flag records.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As no_met_metdata_FlagProperties()
            Get
                Me.RaiseExceptionIfNecessary
                ' Throws before the cast if the call failed or was cancelled; otherwise returns
                ' the flag-record array or Nothing.
                Return CType(Me.results(0),no_met_metdata_FlagProperties())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getPrecipitationTypesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The first entry is expected to be an array of precipitation records.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As no_met_metdata_PrecipitationTypes()
            Get
                Me.RaiseExceptionIfNecessary
                ' Casts to the precipitation-record array type; any other entry type throws
                ' InvalidCastException.
                Return CType(Me.results(0),no_met_metdata_PrecipitationTypes())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getValidLanguagesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result is a plain String array with no record type around it.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String()
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast to String() does not convert element by element, so the entry must
                ' already be a String array or be Nothing.
                Return CType(Me.results(0),String())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getCountyTypesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The first entry is expected to be an array of county records.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As no_met_metdata_CountyTypes()
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the stored county-record array after the same error and cancellation
                ' check as every other Result.
                Return CType(Me.results(0),no_met_metdata_CountyTypes())
            End Get
        End Property
    End Class
    
End Namespace
