' Defines the XML data shapes used to exchange directory listings with a web service through
' XmlSerializer, plus the argument types that hand back results of asynchronous calls to it.
' ListingType is the central record: a flat set of string elements plus duplicates, children and a
' parent, each of which wraps another ListingType, so one response can nest listings to any depth.
' The VCard classes form a second chain, from SearchVCardType through ResultVCardType and
' HitVCardType down to ListingVCardType, whose lines are VCardLine values. The six
' CompletedEventArgs classes keep the object array an asynchronous call finishes with, and expose
' its first element through Result after any error or cancellation has been rethrown. Option
' Strict Off permits implicit narrowing and late binding in this file, though every cast in it is
' written out with CType.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace no.telefonkatalogen.bedrift
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://online.telefonkatalogen.no")>  _
    Partial Public Class ListingType
        
        ''' <summary>
        ''' Serialized inside a &lt;duplicates&gt; wrapper element with one &lt;duplicate&gt; child
        ''' per entry. Because the item is declared IsNullable false, Nothing entries are skipped on
        ''' write rather than written as nil elements. When the wrapper is missing from incoming XML
        ''' the field stays Nothing, while an empty wrapper yields a zero-length array, so callers
        ''' must test for Nothing before looping.
        ''' </summary>
        Private duplicatesField() As ListingTypeDuplicate
        
        ''' <summary>
        ''' Same wrapped layout as duplicates, with &lt;child&gt; items. Each child carries a full
        ''' ListingType, which may have children of its own, so this type puts no limit on tree
        ''' depth.
        ''' </summary>
        Private childrenField() As ListingTypeChild
        
        ''' <summary>
        ''' At most one parent per listing. Because ListingTypeParent again holds a ListingType,
        ''' pointing a parent back at the listing that owns it forms a cycle, and XmlSerializer then
        ''' fails on write with an InvalidOperationException reporting a circular reference.
        ''' </summary>
        Private parentField As ListingTypeParent
        
        ''' <summary>
        ''' Every scalar from here on is kept as String, so values that look like numbers keep any
        ''' leading zeros and formatting, and nothing in this class parses or validates them. The
        ''' class-level XmlType namespace qualifies these elements, so incoming elements with the
        ''' right local names but another namespace are not matched and leave their fields unset.
        ''' </summary>
        Private idlinjeField As String
        
        Private tlfnrField As String
        
        Private etternavnField As String
        
        Private fornavnField As String
        
        Private veinavnField As String
        
        Private husnrField As String
        
        Private oppgangField As String
        
        Private postnrField As String
        
        Private virkkodeField As String
        
        Private apparattypeField As String
        
        Private telcoField As String
        
        Private kildeField As String
        
        Private yrkeField As String
        
        Private pbadresseField As String
        
        Private pbpostnrField As String
        
        Private htlfnrField As String
        
        Private gyldigfraField As String
        
        Private foretaksnrField As String
        
        Private tlfnr_startField As String
        
        Private tlfnr_stoppField As String
        
        Private parentidField As String
        
        ''' <summary>
        ''' Unlike duplicates and children, this array has no wrapper: XmlElementAttribute turns
        ''' each entry into a sibling &lt;childrenid&gt; element directly inside the listing, read
        ''' back in document order. Three such elements fill a three-item array.
        ''' </summary>
        Private childrenidField() As String
        
        Private ekstratekstField As String
        
        Private epostField As String
        
        Private lenkeField As String
        
        Private bransjekodeField As String
        
        Private bransjerField As String
        
        Private daidField As String
        
        Private bkdataField As String
        
        Private prioritetField As String
        
        Private thumbnailField As String
        
        Private fodselsdatoField As String
        
        Private statusField As String
        
        Private txtlineField As String
        
        Private henvisningField As String
        
        Private kommunenrField As String
        
        Private kidField As String
        
        Private poststedField As String
        
        Private pbpoststedField As String
        
        Private kommuneField As String
        
        Private fylkeField As String
        
        Private landsdelField As String
        
        Private bransjebokmaalField As String
        
        Private bransjenynorskField As String
        
        Private hbransjebokmaalField As String
        
        Private hbransjenynorskField As String
        
        Private telconavnField As String
        
        Private bydelField As String
        
        Private deliveryField As String
        
        Private installmentField As String
        
        Private creditcard_listField As String

        ''' <summary>
        ''' This field and the ones through devField back properties that carry no remarks and no
        ''' XML attributes, yet they serialize the same way as the scalars above, each one becoming
        ''' a child element named exactly after its property.
        ''' </summary>
        Private bus_stopField As String

        ''' <summary>
        ''' The element name comes from the property, AddressDescript with a capital A, not from
        ''' this field's lower-case spelling. XML names are case-sensitive, so an incoming
        ''' &lt;addressDescript&gt; element would be ignored and the value left Nothing.
        ''' </summary>
        Private addressDescriptField As String

        ''' <summary>
        ''' PlaceNear1 and PlaceNear2 follow the same rule: their elements are spelled with an
        ''' upper-case P, as the properties are.
        ''' </summary>
        Private placeNear1Field As String

        Private placeNear2Field As String

        Private public_transportField As String

        Private popular_address_listField As String

        Private opening_hoursField As String

        Private inside_toll_zoneField As String

        Private parkingField As String

        Private product_listField As String

        ''' <summary>
        ''' Like every scalar here, lat and lon are raw text. A caller converting them with
        ''' Double.Parse must choose a culture, since "59.9" parses as 59.9 under the invariant
        ''' culture but can fail or be misread under a culture whose decimal separator is a comma.
        ''' </summary>
        Private latField As String

        Private lonField As String

        Private devField As String

        ''' <summary>
        ''' table and id are written as XML attributes on the listing element, not as child
        ''' elements, because of the XmlAttributeAttribute on their properties. Attributes are not
        ''' namespace-qualified by default, unlike the elements above.
        ''' </summary>
        Private tableField As String
        
        Private idField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("duplicate", IsNullable:=false)>  _
        Public Property duplicates() As ListingTypeDuplicate()
            Get
                ' Returns the stored array reference itself, as every array getter in this file
                ' does, so a caller that edits the returned array changes this listing's content
                ' as well.
                Return Me.duplicatesField
            End Get
            Set
                ' No validation or copying on set. Assigning Nothing clears the list, and the
                ' <duplicates> wrapper is then left out when the listing is written.
                Me.duplicatesField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("child", IsNullable:=false)>  _
        Public Property children() As ListingTypeChild()
            Get
                Return Me.childrenField
            End Get
            Set
                ' Replacing the array swaps the whole child set at once; entries that are Nothing
                ' are dropped on write, as with duplicates.
                Me.childrenField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property parent() As ListingTypeParent
            Get
                Return Me.parentField
            End Get
            Set
                ' Assigning Nothing removes the <parent> element from the written XML rather than
                ' writing an empty one.
                Me.parentField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property idlinje() As String
            Get
                ' Scalar setters store the string as given. Nothing means the element is left out
                ' when the listing is serialized, while an empty string writes an empty element,
                ' and on read an empty element gives an empty string rather than Nothing.
                Return Me.idlinjeField
            End Get
            Set
                Me.idlinjeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property tlfnr() As String
            Get
                Return Me.tlfnrField
            End Get
            Set
                Me.tlfnrField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property etternavn() As String
            Get
                Return Me.etternavnField
            End Get
            Set
                Me.etternavnField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property fornavn() As String
            Get
                Return Me.fornavnField
            End Get
            Set
                Me.fornavnField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property veinavn() As String
            Get
                Return Me.veinavnField
            End Get
            Set
                Me.veinavnField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property husnr() As String
            Get
                Return Me.husnrField
            End Get
            Set
                Me.husnrField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property oppgang() As String
            Get
                Return Me.oppgangField
            End Get
            Set
                Me.oppgangField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property postnr() As String
            Get
                Return Me.postnrField
            End Get
            Set
                Me.postnrField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property virkkode() As String
            Get
                Return Me.virkkodeField
            End Get
            Set
                Me.virkkodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property apparattype() As String
            Get
                Return Me.apparattypeField
            End Get
            Set
                Me.apparattypeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property telco() As String
            Get
                Return Me.telcoField
            End Get
            Set
                Me.telcoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property kilde() As String
            Get
                Return Me.kildeField
            End Get
            Set
                Me.kildeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property yrke() As String
            Get
                Return Me.yrkeField
            End Get
            Set
                Me.yrkeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property pbadresse() As String
            Get
                Return Me.pbadresseField
            End Get
            Set
                Me.pbadresseField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property pbpostnr() As String
            Get
                Return Me.pbpostnrField
            End Get
            Set
                Me.pbpostnrField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property htlfnr() As String
            Get
                Return Me.htlfnrField
            End Get
            Set
                Me.htlfnrField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property gyldigfra() As String
            Get
                Return Me.gyldigfraField
            End Get
            Set
                Me.gyldigfraField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property foretaksnr() As String
            Get
                Return Me.foretaksnrField
            End Get
            Set
                Me.foretaksnrField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property tlfnr_start() As String
            Get
                Return Me.tlfnr_startField
            End Get
            Set
                Me.tlfnr_startField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property tlfnr_stopp() As String
            Get
                Return Me.tlfnr_stoppField
            End Get
            Set
                Me.tlfnr_stoppField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property parentid() As String
            Get
                Return Me.parentidField
            End Get
            Set
                Me.parentidField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("childrenid")>  _
        Public Property childrenid() As String()
            Get
                Return Me.childrenidField
            End Get
            Set
                ' Setting Nothing, or a zero-length array, writes no <childrenid> elements at all.
                Me.childrenidField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ekstratekst() As String
            Get
                Return Me.ekstratekstField
            End Get
            Set
                Me.ekstratekstField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property epost() As String
            Get
                Return Me.epostField
            End Get
            Set
                Me.epostField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property lenke() As String
            Get
                Return Me.lenkeField
            End Get
            Set
                Me.lenkeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property bransjekode() As String
            Get
                Return Me.bransjekodeField
            End Get
            Set
                Me.bransjekodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property bransjer() As String
            Get
                Return Me.bransjerField
            End Get
            Set
                Me.bransjerField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property daid() As String
            Get
                Return Me.daidField
            End Get
            Set
                Me.daidField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property bkdata() As String
            Get
                Return Me.bkdataField
            End Get
            Set
                Me.bkdataField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property prioritet() As String
            Get
                Return Me.prioritetField
            End Get
            Set
                Me.prioritetField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property thumbnail() As String
            Get
                Return Me.thumbnailField
            End Get
            Set
                Me.thumbnailField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property fodselsdato() As String
            Get
                Return Me.fodselsdatoField
            End Get
            Set
                Me.fodselsdatoField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property status() As String
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property txtline() As String
            Get
                Return Me.txtlineField
            End Get
            Set
                Me.txtlineField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property henvisning() As String
            Get
                Return Me.henvisningField
            End Get
            Set
                Me.henvisningField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property kommunenr() As String
            Get
                Return Me.kommunenrField
            End Get
            Set
                Me.kommunenrField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property kid() As String
            Get
                Return Me.kidField
            End Get
            Set
                Me.kidField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property poststed() As String
            Get
                Return Me.poststedField
            End Get
            Set
                Me.poststedField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property pbpoststed() As String
            Get
                Return Me.pbpoststedField
            End Get
            Set
                Me.pbpoststedField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property kommune() As String
            Get
                Return Me.kommuneField
            End Get
            Set
                Me.kommuneField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property fylke() As String
            Get
                Return Me.fylkeField
            End Get
            Set
                Me.fylkeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property landsdel() As String
            Get
                Return Me.landsdelField
            End Get
            Set
                Me.landsdelField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property bransjebokmaal() As String
            Get
                Return Me.bransjebokmaalField
            End Get
            Set
                Me.bransjebokmaalField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property bransjenynorsk() As String
            Get
                Return Me.bransjenynorskField
            End Get
            Set
                Me.bransjenynorskField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property hbransjebokmaal() As String
            Get
                Return Me.hbransjebokmaalField
            End Get
            Set
                Me.hbransjebokmaalField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property hbransjenynorsk() As String
            Get
                Return Me.hbransjenynorskField
            End Get
            Set
                Me.hbransjenynorskField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property telconavn() As String
            Get
                Return Me.telconavnField
            End Get
            Set
                Me.telconavnField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property bydel() As String
            Get
                Return Me.bydelField
            End Get
            Set
                Me.bydelField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property delivery() As String
            Get
                Return Me.deliveryField
            End Get
            Set
                Me.deliveryField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property installment() As String
            Get
                Return Me.installmentField
            End Get
            Set
                Me.installmentField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property creditcard_list() As String
            Get
                Return Me.creditcard_listField
            End Get
            Set
                Me.creditcard_listField = value
            End Set
        End Property

        ''' <summary>
        ''' Declared with an explicit value parameter, which behaves the same as the implicit one
        ''' used by the properties above.
        ''' </summary>
        Public Property bus_stop() As String
            Get
                Return Me.bus_stopField
            End Get
            Set(value As String)
                Me.bus_stopField = value
            End Set
        End Property

        ''' <summary>
        ''' Renaming this property changes the element name it reads and writes, so the name has to
        ''' stay in step with the XML the service exchanges.
        ''' </summary>
        Public Property AddressDescript() As String
            Get
                Return Me.addressDescriptField
            End Get
            Set(value As String)
                Me.addressDescriptField = value
            End Set
        End Property

        Public Property PlaceNear1() As String
            Get
                Return Me.placeNear1Field
            End Get
            Set(value As String)
                Me.placeNear1Field = value
            End Set
        End Property

        Public Property PlaceNear2() As String
            Get
                Return Me.placeNear2Field
            End Get
            Set(value As String)
                Me.placeNear2Field = value
            End Set
        End Property

        Public Property public_transport() As String
            Get
                Return Me.public_transportField
            End Get
            Set(value As String)
                Me.public_transportField = value
            End Set
        End Property

        Public Property popular_address_list() As String
            Get
                Return Me.popular_address_listField
            End Get
            Set(value As String)
                Me.popular_address_listField = value
            End Set
        End Property

        Public Property opening_hours() As String
            Get
                Return Me.opening_hoursField
            End Get
            Set(value As String)
                Me.opening_hoursField = value
            End Set
        End Property

        Public Property inside_toll_zone() As String
            Get
                Return Me.inside_toll_zoneField
            End Get
            Set(value As String)
                Me.inside_toll_zoneField = value
            End Set
        End Property

        Public Property parking() As String
            Get
                Return Me.parkingField
            End Get
            Set(value As String)
                Me.parkingField = value
            End Set
        End Property

        Public Property product_list() As String
            Get
                Return Me.product_listField
            End Get
            Set(value As String)
                Me.product_listField = value
            End Set
        End Property

        Public Property lat() As String
            Get
                Return Me.latField
            End Get
            Set(value As String)
                ' Stored exactly as given; a value with a comma or extra spaces is written back
                ' unchanged.
                Me.latField = value
            End Set
        End Property

        Public Property lon() As String
            Get
                Return Me.lonField
            End Get
            Set(value As String)
                Me.lonField = value
            End Set
        End Property

        Public Property dev() As String
            Get
                Return Me.devField
            End Get
            Set(value As String)
                Me.devField = value
            End Set
        End Property


        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property table() As String
            Get
                Return Me.tableField
            End Get
            Set
                Me.tableField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set
                ' An absent id attribute on read leaves this Nothing; on write a Nothing id emits
                ' no attribute.
                Me.idField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://online.telefonkatalogen.no")>  _
    Partial Public Class ListingTypeDuplicate
        
        ''' <summary>
        ''' Wraps one ListingType. The class is marked as an anonymous schema type, so it appears
        ''' only as the content of a &lt;duplicate&gt; item inside a listing's &lt;duplicates&gt;
        ''' array and has no named type of its own in the namespace.
        ''' </summary>
        Private listingField As ListingType
        
        ''' <summary>
        ''' Integer cannot be Nothing, so a missing number attribute and number="0" both leave 0
        ''' here; numberFieldSpecified is what tells them apart.
        ''' </summary>
        Private numberField As Integer
        
        ''' <summary>
        ''' Follows the XmlSerializer Specified pattern. On read it becomes True only when the
        ''' number attribute is present. On write the attribute is emitted only while it is True, so
        ''' setting number to 3 alone writes nothing until numberSpecified is also set to True.
        ''' </summary>
        Private numberFieldSpecified As Boolean
        
        '''<remarks/>
        Public Property listing() As ListingType
            Get
                ' The nested listing may itself hold duplicates, children or a parent, so a
                ' duplicate can carry a whole subtree.
                Return Me.listingField
            End Get
            Set
                Me.listingField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property number() As Integer
            Get
                Return Me.numberField
            End Get
            Set
                Me.numberField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property numberSpecified() As Boolean
            Get
                ' Kept out of the XML by XmlIgnoreAttribute, yet the serializer still finds it by
                ' name, so it must stay spelled exactly numberSpecified for the pairing with
                ' number to work.
                Return Me.numberFieldSpecified
            End Get
            Set
                Me.numberFieldSpecified = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://online.telefonkatalogen.no")>  _
    Partial Public Class VCardLine
        
        ''' <summary>
        ''' Each array is flattened: every &lt;type&gt; child becomes one entry of typeField and
        ''' every &lt;value&gt; child one entry of valueField, in document order, with no wrapper.
        ''' The two arrays are filled independently, so nothing here ties the third type to the
        ''' third value or requires equal lengths. DebuggerStepThroughAttribute on the class makes
        ''' the debugger step over these accessors.
        ''' </summary>
        Private typeField() As String
        
        Private valueField() As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("type")>  _
        Public Property type() As String()
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("value")>  _
        Public Property value() As String()
            Get
                Return Me.valueField
            End Get
            Set
                ' Inside this setter, value means the implicit Set parameter, not the property of
                ' the same name, because the parameter shadows the member; the assignment
                ' therefore stores the incoming array.
                Me.valueField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://online.telefonkatalogen.no")>  _
    Partial Public Class ListingVCardType
        
        ''' <summary>
        ''' Each field backs one line held as a VCardLine. The element names are the upper-case
        ''' property names such as BDAY, FN and N, not these field names. Each line is optional and
        ''' stays Nothing when its element is absent.
        ''' </summary>
        Private bDAYField As VCardLine
        
        Private fnField As VCardLine
        
        Private nField As VCardLine
        
        Private tITLEField As VCardLine
        
        Private aDRField As VCardLine
        
        Private lABELField As VCardLine
        
        Private oRGField As VCardLine
        
        Private oRGNRField As VCardLine
        
        Private kIDField As VCardLine
        
        Private gEOField As VCardLine
        
        ''' <summary>
        ''' The only repeated line in this class: XmlElementAttribute flattens it so that several
        ''' sibling &lt;TEL&gt; elements fill one array, two of them giving a two-item array, while
        ''' each other line maps to a single VCardLine.
        ''' </summary>
        Private tELField() As VCardLine
        
        Private eMAILField As VCardLine
        
        Private uRLField As VCardLine
        
        ''' <summary>
        ''' As on ListingType, table and id are attributes of the listing element rather than child
        ''' elements.
        ''' </summary>
        Private tableField As String
        
        Private idField As String
        
        '''<remarks/>
        Public Property BDAY() As VCardLine
            Get
                Return Me.bDAYField
            End Get
            Set
                Me.bDAYField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FN() As VCardLine
            Get
                Return Me.fnField
            End Get
            Set
                Me.fnField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property N() As VCardLine
            Get
                Return Me.nField
            End Get
            Set
                Me.nField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TITLE() As VCardLine
            Get
                Return Me.tITLEField
            End Get
            Set
                Me.tITLEField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ADR() As VCardLine
            Get
                Return Me.aDRField
            End Get
            Set
                Me.aDRField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LABEL() As VCardLine
            Get
                Return Me.lABELField
            End Get
            Set
                Me.lABELField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ORG() As VCardLine
            Get
                Return Me.oRGField
            End Get
            Set
                Me.oRGField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ORGNR() As VCardLine
            Get
                Return Me.oRGNRField
            End Get
            Set
                Me.oRGNRField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property KID() As VCardLine
            Get
                Return Me.kIDField
            End Get
            Set
                Me.kIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GEO() As VCardLine
            Get
                Return Me.gEOField
            End Get
            Set
                Me.gEOField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("TEL")>  _
        Public Property TEL() As VCardLine()
            Get
                Return Me.tELField
            End Get
            Set
                ' Assigning Nothing or a zero-length array writes no <TEL> elements.
                Me.tELField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EMAIL() As VCardLine
            Get
                Return Me.eMAILField
            End Get
            Set
                Me.eMAILField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property URL() As VCardLine
            Get
                Return Me.uRLField
            End Get
            Set
                Me.uRLField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property table() As String
            Get
                Return Me.tableField
            End Get
            Set
                Me.tableField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://online.telefonkatalogen.no")>  _
    Partial Public Class HitVCardType
        
        ''' <summary>
        ''' One hit: the vCard listing as a child element, plus a line attribute kept as text.
        ''' SerializableAttribute on this and the other data classes also lets them pass through
        ''' field-based serialization, where the private fields rather than the properties are what
        ''' get stored.
        ''' </summary>
        Private listingField As ListingVCardType
        
        Private lineField As String
        
        '''<remarks/>
        Public Property listing() As ListingVCardType
            Get
                Return Me.listingField
            End Get
            Set
                Me.listingField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property line() As String
            Get
                ' The line attribute is returned as text; no conversion to a number happens here.
                Return Me.lineField
            End Get
            Set
                Me.lineField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://online.telefonkatalogen.no")>  _
    Partial Public Class ResultVCardType
        
        ''' <summary>
        ''' Flattened like TEL: each &lt;hit&gt; element directly under the result becomes one array
        ''' entry, in document order. The field starts as Nothing, so callers should test for
        ''' Nothing before looping.
        ''' </summary>
        Private hitField() As HitVCardType
        
        ''' <summary>
        ''' The three result attributes are strings, so counts such as approxHits are never parsed
        ''' here. Converting them with Integer.Parse is the caller's step; it throws FormatException
        ''' on empty or non-numeric text and ArgumentNullException when the attribute was missing
        ''' and the value is Nothing.
        ''' </summary>
        Private hitLinesBeforeFilterField As String
        
        Private approxHitsField As String
        
        ''' <summary>
        ''' userID is an attribute of the result element, read and written as plain text.
        ''' </summary>
        Private userIDField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("hit")>  _
        Public Property hit() As HitVCardType()
            Get
                Return Me.hitField
            End Get
            Set
                Me.hitField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property hitLinesBeforeFilter() As String
            Get
                Return Me.hitLinesBeforeFilterField
            End Get
            Set
                Me.hitLinesBeforeFilterField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property approxHits() As String
            Get
                Return Me.approxHitsField
            End Get
            Set
                Me.approxHitsField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property userID() As String
            Get
                Return Me.userIDField
            End Get
            Set
                Me.userIDField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://online.telefonkatalogen.no")>  _
    Partial Public Class SearchVCardType
        
        ''' <summary>
        ''' Top of the vCard chain: the query text as a qry element next to the result element that
        ''' holds the hits.
        ''' </summary>
        Private qryField As String
        
        ''' <summary>
        ''' Nothing when the response carries no result element; callers must check it before
        ''' reading hit.
        ''' </summary>
        Private resultField As ResultVCardType
        
        '''<remarks/>
        Public Property qry() As String
            Get
                Return Me.qryField
            End Get
            Set
                Me.qryField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property result() As ResultVCardType
            Get
                Return Me.resultField
            End Get
            Set
                Me.resultField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://online.telefonkatalogen.no")>  _
    Partial Public Class ListingTypeChild
        
        ''' <summary>
        ''' Wraps one listing for a &lt;child&gt; item. Unlike the duplicate and parent wrappers it
        ''' carries no integer attribute, so it needs no Specified flag.
        ''' </summary>
        Private listingField As ListingType
        
        '''<remarks/>
        Public Property listing() As ListingType
            Get
                Return Me.listingField
            End Get
            Set
                Me.listingField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34230"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://online.telefonkatalogen.no")>  _
    Partial Public Class ListingTypeParent
        
        Private listingField As ListingType
        
        ''' <summary>
        ''' number on the duplicate wrapper and this sibling value are the only Integer properties
        ''' in the file; the rest are strings, arrays or nested objects.
        ''' </summary>
        Private siblingField As Integer
        
        ''' <summary>
        ''' Same Specified pattern as numberFieldSpecified: sibling is written only while this is
        ''' True, and on read it turns True only when the sibling attribute is present, so
        ''' sibling="0" and no attribute can be told apart.
        ''' </summary>
        Private siblingFieldSpecified As Boolean
        
        '''<remarks/>
        Public Property listing() As ListingType
            Get
                ' A parent's listing may have its own parent, so parents chain upward as far as
                ' the XML goes.
                Return Me.listingField
            End Get
            Set
                Me.listingField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property sibling() As Integer
            Get
                Return Me.siblingField
            End Get
            Set
                Me.siblingField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property siblingSpecified() As Boolean
            Get
                ' Excluded from the XML by XmlIgnoreAttribute and linked to sibling purely by its
                ' name.
                Return Me.siblingFieldSpecified
            End Get
            Set
                Me.siblingFieldSpecified = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class searchxmlCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the array handed over when an asynchronous call finishes. Only element 0 is read,
        ''' so Result needs at least one element: an empty array makes it throw
        ''' IndexOutOfRangeException, and a Nothing array a NullReferenceException.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in the same assembly creates these. exception, cancelled and
        ''' userState go to AsyncCompletedEventArgs, which exposes them as Error, Cancelled and
        ''' UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base constructor has to receive these three values, because the base class alone
            ' decides whether Result later throws.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SearchType
            Get
                ' Must run before the cast: it throws a TargetInvocationException wrapping Error
                ' when the call failed, and an InvalidOperationException when it was cancelled, so
                ' reading Result after a failure surfaces that failure instead of returning
                ' element 0.
                Me.RaiseExceptionIfNecessary
                ' CType to SearchType lets Nothing through as Nothing, while an element of any
                ' other type throws InvalidCastException.
                Return CType(Me.results(0),SearchType)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class lookupxmlCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same layout as the other event argument classes; only element 0 of this array is ever
        ''' read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As ListingType
            Get
                ' The check runs on every read of Result, not once, so each access after a failed
                ' or cancelled call throws again.
                Me.RaiseExceptionIfNecessary
                ' Element 0 is cast to ListingType, the same record type used for the nested
                ' duplicates, children and parent above.
                Return CType(Me.results(0),ListingType)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class searchxmlVCardCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Filled once by the constructor and never changed afterwards in this class.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SearchVCardType
            Get
                ' As in the other getters, Error is checked before Cancelled, so a call that both
                ' failed and was cancelled reports the failure.
                Me.RaiseExceptionIfNecessary
                ' Element 0 becomes a SearchVCardType, the top of the vCard chain whose result
                ' holds the hits.
                Return CType(Me.results(0),SearchVCardType)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class lookupxmlVCardCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As ListingVCardType
            Get
                ' Same error and cancellation check as the other Result getters.
                Me.RaiseExceptionIfNecessary
                ' The result is a single ListingVCardType, the vCard listing type also found
                ' inside each HitVCardType.
                Return CType(Me.results(0),ListingVCardType)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class searchCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Element 0 here is expected to be text rather than one of the data classes above.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The array is stored as passed; later changes a caller makes to the same array show
            ' through Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' The exception check again comes first, so a failed call never reaches the
                ' conversion below.
                Me.RaiseExceptionIfNecessary
                ' CType from Object to String in Visual Basic converts rather than just casts: a
                ' String comes back as itself, Nothing as Nothing, and a boxed Integer 5 would
                ' come back as "5", while types with no string conversion throw
                ' InvalidCastException.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class lookupCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same single-result layout as searchCompletedEventArgs.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws for a failed or cancelled call before element 0 is touched.
                Me.RaiseExceptionIfNecessary
                ' Same Object-to-String conversion as in searchCompletedEventArgs.Result.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
End Namespace
