Imports System.ComponentModel
Imports System.Data.SqlClient


''' <summary>
''' Carries a single flag telling handlers whether the deletion should be left out of the log; it is
''' False unless the caller passes True.
''' </summary>
Public Class ItemDeletedEventArgs
    Public DoNotLog As Boolean

    Public Sub New(Optional ByVal doNotLog As Boolean = False)
        Me.DoNotLog = doNotLog
    End Sub
End Class
''' <summary>
''' Enkeltuttrykk som definerer verdier borttatt filtrering
''' </summary>
''' <remarks>
''' Egenskap egenskap
''' Ulike verdier skilles med semikolon
''' </remarks>
Public Class FilterExpression
    ' For å begrense typer operator utenfor fil- og tilstandsnavn. Lagt denne til.
    Private mOperation As FilterOperation
    ''' <summary>
    ''' Property the filter applies to. GlobalizedName and the interval checks read it without a
    ''' null check, so it has to be set.
    ''' </summary>
    Private mPublicProperty As Global.System.ComponentModel.PropertyDescriptor
    Private mExpression As String
    ''' <summary>
    ''' Cache for GlobalizedName; it is computed on first read and never recomputed.
    ''' </summary>
    Private mGlobalizedName As String
    ''' <summary>
    ''' The prefix characters a filter value may start with. ToString and the FilterRule constructor
    ''' give each of these characters except "=" its own branch, and both treat any other value as
    ''' plain equality.
    ''' </summary>
    Public Shared ReadOnly PossibleCommands As String = "=!<>*#~§¤|"
    Public Shared ReadOnly DefaultCommand As String = "="

    Public Sub New()
        ' A filter built without arguments is combined with And, and its property and expression
        ' stay Nothing.
        mOperation = FilterOperation.And
    End Sub

    Public Sub New(ByVal Operation As FilterOperation, ByVal PublicProperty As Global.System.ComponentModel.PropertyDescriptor, ByVal Expression As String)
        mOperation = Operation
        mPublicProperty = PublicProperty
        mExpression = Expression
    End Sub

    Public Property Operation() As FilterOperation
        Get
            Return mOperation
        End Get
        Set(ByVal value As FilterOperation)
            mOperation = value
        End Set
    End Property

    Public ReadOnly Property PublicProperty() As Global.System.ComponentModel.PropertyDescriptor
        Get
            Return mPublicProperty
        End Get
    End Property

    Public ReadOnly Property GlobalizedName() As String
        Get
            ' The display name is chosen in this order: a MyPropertyDescriptor's own
            ' GlobalizedName, then the Name of a PCKAttribute on the property, then the property's
            ' plain Name.
            If mGlobalizedName Is Nothing Then
                Dim cusomPropDesc As MyPropertyDescriptor = TryCast(mPublicProperty, MyPropertyDescriptor)
                If cusomPropDesc Is Nothing Then
                    Dim pckatt As PCKAttribute = DirectCast(mPublicProperty.Attributes(GetType(PCKAttribute)), PCKAttribute)
                    If pckatt Is Nothing Then
                        mGlobalizedName = mPublicProperty.Name
                    Else
                        mGlobalizedName = pckatt.Name
                    End If
                Else
                    mGlobalizedName = cusomPropDesc.GlobalizedName
                End If
            End If
            Return mGlobalizedName
        End Get
    End Property

    Public Property Expression() As String
        Get
            Return mExpression
        End Get
        Set(ByVal value As String)
            mExpression = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        If String.IsNullOrEmpty(mExpression) Then
            Return GlobalizedName & "="
        Else
            Dim al As New List(Of String)()
            Dim vs As Integer = -1
            ' Veksletuttrykk er markert med en \r
            If mExpression(0) = vbCr Then
                vs = 1
            End If

            ' A limit of -1 means no limit, so "a;;b" gives three values, and the empty middle one
            ' is shown as "Name=".
            For Each mExp As String In Split(mExpression, ";", vs)
                If mExp.Length = 0 Then
                    al.Add(GlobalizedName & "=")
                ElseIf mExp(0) = vbCr Then
                    al.Add(GlobalizedName & "=" & mExp.Substring(1))
                ElseIf mExp(0) = "!" Then
                    al.Add(GlobalizedName & " ulik " & mExp.Substring(1))
                ElseIf mExp(0) = ">" Then
                    al.Add(GlobalizedName & ">" & mExp.Substring(1))
                ElseIf mExp(0) = "<" Then
                    al.Add(GlobalizedName & "<" & mExp.Substring(1))
                ElseIf mExp(0) = "*" Then
                    al.Add(GlobalizedName & " inneholder " & mExp.Substring(1))
                ElseIf mExp(0) = "#" Then
                    al.Add(GlobalizedName & " inneholder ikke " & mExp.Substring(1))
                ElseIf mExp(0) = "~" Then
                    al.Add(GlobalizedName & " fuzzy " & mExp.Substring(1))
                ElseIf mExp(0) = "|" Then
                    al.Add(GlobalizedName & " har duplikater")
                ElseIf mExp(0) = "§" Then
                    al.Add(GlobalizedName & " SQL")
                ElseIf mExp(0) = "¤" Then
                    ' Only the column name before the first "#" is shown; any comparison or number
                    ' after it is left out of the text.
                    al.Add(GlobalizedName & " sammenlignet med kolonne " & mExp.Substring(1).Split(New Char() {"#"c})(0))
                ElseIf mPublicProperty.PropertyType IsNot GetType(String) AndAlso mExp.Trim("-"c).Contains("-") Then
                    ' Intervall^
                    ' Intervall (til-og-med)
                    Dim sindex As Integer = mExp.IndexOf("-", 1)
                    ' Intervals apply only to non-string properties. Trimming dashes and searching
                    ' from index 1 let a leading minus sign belong to the lower bound, so "-5-10"
                    ' is shown as "fra -5 til 10".
                    al.Add(GlobalizedName & " fra " & mExp.Substring(0, sindex) & " til " & mExp.Substring(sindex + 1))
                Else
                    al.Add(GlobalizedName & "=" & mExp)
                End If
            Next

            ' Values are joined with " eller ", for example "Name=a eller Name>5".
            Return Join(al.ToArray, " eller ")
        End If

    End Function
End Class

''' <summary>
''' Filterregel for enkeltuttrykk sammensatt av tilstandsregler
''' </summary>
''' <remarks>
''' Ulike verdier i ett uttrykk skilles med semikolon.
''' </remarks>
Public Class FilterRule(Of T)
    Public Operation As FilterOperation
    ''' <summary>
    ''' Rules are kept in the order Valid evaluates them. The expression constructor adds at least
    ''' one rule or throws, and Valid needs that first entry.
    ''' </summary>
    Private mCompareRule As New List(Of CompareRule(Of T))()

    ''' <summary>
    ''' Konstruktør for ufiltrert grid
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Vanlgi konstruktør for å initiere filterregel for enkeltfilter
    ''' </summary>
    ''' <param name="FilterExpression">FilterExpression som definerer filteret</param>
    ''' <param name="list">Liste for filterverdi(er) for knytning</param>
    Public Sub New(ByVal FilterExpression As FilterExpression, Optional ByVal list As List(Of T) = Nothing)

        Operation = FilterExpression.Operation
        ' An empty expression becomes a single rule that matches an empty string.
        If String.IsNullOrEmpty(FilterExpression.Expression) Then
            'Filteruttrykk tomt. Søk på tom streng
            mCompareRule.Add(New CompareRule(Of T)(FilterOperation.Or, CompareOperator.Equal, String.Empty, FilterExpression.PublicProperty))
        Else
            'Har filterverdi(er)
            'Generer fil- eller tilstandsregelverdiene
            Dim vs As Integer = -1
            ' Veksletuttrykk er markert med en \r
            If FilterExpression.Expression(0) = vbCr Then
                ' As in FilterExpression.ToString, a leading carriage return keeps the whole
                ' expression as a single value instead of splitting it on semicolons.
                vs = 1
            End If
            'filterverdiene generert fil- eller tilstandsregelverdiene
            For Each val As String In Split(FilterExpression.Expression, ";", vs)
                'filterverdi b; innhold;, bruk fil- eller tilstandsverdiene
                If val.Length = 0 Then
                    ' An empty value between semicolons matches an empty string.
                    mCompareRule.Add(New CompareRule(Of T)(FilterOperation.Or, CompareOperator.Equal, String.Empty, FilterExpression.PublicProperty))
                ElseIf val(0) = vbCr Then
                    mCompareRule.Add(New CompareRule(Of T)(FilterOperation.Or, CompareOperator.Equal, val.Substring(1), FilterExpression.PublicProperty))
                ElseIf val(0) = "!" Then
                    ' Filtrering med ulik annen egenskapsverdi.
                    mCompareRule.Add(New CompareRule(Of T)(FilterOperation.And, CompareOperator.NotEqual, val.Substring(1), FilterExpression.PublicProperty))
                ElseIf val(0) = ">" Then
                    mCompareRule.Add(New CompareRule(Of T)(FilterOperation.Or, CompareOperator.GreaterThan, val.Substring(1), FilterExpression.PublicProperty))
                ElseIf val(0) = "<" Then
                    mCompareRule.Add(New CompareRule(Of T)(FilterOperation.Or, CompareOperator.LessThan, val.Substring(1), FilterExpression.PublicProperty))
                ElseIf val(0) = "*" Then
                    mCompareRule.Add(New CompareRule(Of T)(FilterOperation.Or, CompareOperator.Like, val.Substring(1), FilterExpression.PublicProperty))
                ElseIf val(0) = "#" Then
                    mCompareRule.Add(New CompareRule(Of T)(FilterOperation.Or, CompareOperator.NotLike, val.Substring(1), FilterExpression.PublicProperty))
                ElseIf val(0) = "~" Then
                    mCompareRule.Add(New CompareRule(Of T)(FilterOperation.Or, CompareOperator.Fuzzy, val.Substring(1), FilterExpression.PublicProperty))
                ElseIf val(0) = "|" Then
                    ' The duplicate rule is built from the list the caller passed, which is
                    ' Nothing when the argument was left out.
                    mCompareRule.Add(New CompareRule(Of T)(FilterOperation.Or, FilterExpression.PublicProperty, list))
                ElseIf val(0) = "§" Then
                    ' The rest of the value is run as SQL on Database.CurrentDatabase. The first
                    ' column of each row becomes an Or rule for equality, so the result works as a
                    ' list of allowed values.
                    Dim cn As New SqlConnection(Database.CurrentDatabase)
                    Dim cmd As SqlCommand = cn.CreateCommand()
                    cmd.CommandText = val.Substring(1)
                    cn.Open()
                    Dim rd As SqlDataReader
                    ' The rule count before the query shows afterwards whether any rows came back.
                    Dim startCount As Integer = mCompareRule.Count
                    Try
                        rd = cmd.ExecuteReader()
                        While rd.Read()
                            mCompareRule.Add(New CompareRule(Of T)(FilterOperation.Or, CompareOperator.Equal, rd(0).ToString(), FilterExpression.PublicProperty))
                        End While
                        rd.Close()
                        cn.Close()
                    Catch ex As Exception
                        ' The connection is closed before the original exception is rethrown
                        ' unchanged.
                        cn.Close()
                        Throw
                    End Try
                    ' A query with no rows is treated as an input error and does not become a
                    ' filter that matches nothing.
                    If mCompareRule.Count = startCount Then
                        Throw New FormatException("SQLsetning ga ingen resultater")
                    End If
                ElseIf val(0) = "¤" Then
                    'Sammenligning med annen kolonne
                    Dim bgvs() As String = val.Substring(1).Split("#"c)
                    ' The text before "#" names the other column and is looked up ignoring case.
                    ' An unknown name throws FormatException.
                    Dim bgv As PropertyDescriptor = ObjectBase.GetItemProperties(GetType(T)).Find(bgvs(0), True)
                    If bgv Is Nothing Then
                        Throw New FormatException(bgvs(0) & " er ikke en gyldig egenskap")
                    End If
                    ' After "#", a leading "=", "<" or ">" compares against the other column. Any
                    ' other text must parse as a Decimal in the current culture, so "Price#<"
                    ' compares less than Price and "Price#5" passes 5. With no "#", 0 is passed.
                    If bgvs.Length > 1 Then
                        'Komparativ verdi (<, >, >=, <= )
                        Select Case Left(bgvs(1), 1)
                            Case "="
                                mCompareRule.Add(New CompareRule(Of T)(FilterOperation.Or, CompareOperator.Equal, bgv, FilterExpression.PublicProperty))
                            Case "<"
                                mCompareRule.Add(New CompareRule(Of T)(FilterOperation.Or, CompareOperator.LessThan, bgv, FilterExpression.PublicProperty))
                            Case ">"
                                mCompareRule.Add(New CompareRule(Of T)(FilterOperation.Or, CompareOperator.GreaterThan, bgv, FilterExpression.PublicProperty))
                            Case Else
                                Dim value As Decimal = Nothing
                                If Not Decimal.TryParse(bgvs(1), value) Then
                                    Throw New FormatException(bgvs(1) & " er ikke et gyldig tall")
                                End If
                                mCompareRule.Add(New CompareRule(Of T)(FilterOperation.Or, bgv, FilterExpression.PublicProperty, value))
                        End Select
                    Else
                        mCompareRule.Add(New CompareRule(Of T)(FilterOperation.Or, bgv, FilterExpression.PublicProperty, 0D))
                    End If
                ElseIf FilterExpression.PublicProperty.PropertyType IsNot GetType(String) AndAlso val.Trim("-"c).Contains("-") Then
                    ' Intervall^
                    ' Intervall (til-og-med)
                    Dim sindex As Integer = val.IndexOf("-", 1)
                    ' An interval becomes two rules: the lower bound combined with Or and the
                    ' upper bound combined with And. Valid then checks "5-10" as at least 5 and at
                    ' most 10.
                    mCompareRule.Add(New CompareRule(Of T)(FilterOperation.Or, CompareOperator.GreaterOrEqual, val.Substring(0, sindex), FilterExpression.PublicProperty))
                    mCompareRule.Add(New CompareRule(Of T)(FilterOperation.And, CompareOperator.LessOrEqual, val.Substring(sindex + 1), FilterExpression.PublicProperty))
                Else
                    ' Any value without a recognised prefix, including a string value that
                    ' contains a dash, is compared for equality.
                    mCompareRule.Add(New CompareRule(Of T)(FilterOperation.Or, CompareOperator.Equal, val, FilterExpression.PublicProperty))
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Sjekk of verdien passerer filtrereringsreglene.
    ''' </summary>
    Public Function Valid(ByVal Value As T) As Boolean
        ' Rules are evaluated left to right with no precedence, and the first rule's Operation is
        ' ignored. An Or rule returns at once if the result is already True; an And rule is
        ' skipped while the result is False. For [>=5 Or, <=10 And, =20 Or], the value 20 fails
        ' the And and then passes =20; 7 returns True at the Or; 3 gives False. "!" rules are
        ' added with And, so "!a;!b" excludes both values.
        Dim ret As Boolean = mCompareRule(0).Valid(Value)
        For m As Integer = 1 To mCompareRule.Count - 1
            If mCompareRule(m).Operation = FilterOperation.[Or] Then
                If ret Then
                    Return ret
                Else
                    ret = ret Or mCompareRule(m).Valid(Value)
                End If
            Else
                ' En feilet gruppe kan fortsatt følges av en Or-gruppe som passerer.
                If Not ret Then
                    Continue For
                Else
                    ret = ret And mCompareRule(m).Valid(Value)
                End If
            End If
        Next

        Return ret
    End Function
End Class
