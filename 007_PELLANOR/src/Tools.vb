' Shared helpers that take no instance state, except a cached currency table: they check and
' resize images, load images from URLs and clipboard HTML, compute the Easter date, test simple
' rules against object properties, expand %%field%% and %M/%D/%U/%Now date codes inside text,
' generate passwords, clean and title-case text, and lay out fixed-width lines. Field and date
' code expansion runs as regex replacements: the public wrappers build a private FieldReplacer or
' AddMonthsEvaluator per call, and their methods serve as the match evaluators. Rule checks and
' field codes both find properties by name through ObjectBase.GetItemProperties, ignoring case.
Imports System.ComponentModel
Imports System.Text
Imports System.Text.RegularExpressions

Public Class Tools
    ''' <summary>
    ''' Returns True only when at least one pixel really has alpha below 255, so an image whose
    ''' alpha flag is set but whose pixels are all opaque reports False.
    ''' </summary>
    Public Shared Function HasTransparency(img As Bitmap) As Boolean
        ' The HasAlpha flag is a cheap first filter: without it the image has no alpha data and
        ' the pixel scan is skipped.
        If (img.Flags And Imaging.ImageFlags.HasAlpha) = 0 Then Return False

        'alpha channel is on, but might not be used
        If (img.PixelFormat And Imaging.PixelFormat.Indexed) = Imaging.PixelFormat.Indexed AndAlso img.Palette.Entries.Length > 0 Then
            'special code for indexed images (Windows meta-files)
            Dim hasTransparentEntry As Boolean = False
            ' For indexed images, if every palette entry is opaque then no pixel can be
            ' transparent, so the method returns False without locking the bitmap.
            For Each palleteEntry In img.Palette.Entries
                If palleteEntry.A <> 255 Then
                    hasTransparentEntry = True
                    Exit For
                End If
            Next palleteEntry
            If Not hasTransparentEntry Then Return False
        End If
        'This can probably can be creatively sped up
        '(e.g. don't check every pixel, only like 70% of them or so, randomally distributed, do several sampling passes)
        'standard check, looping through all pixels of image
        Dim data = img.LockBits(New Rectangle(0, 0, img.Width, img.Height), Drawing.Imaging.ImageLockMode.ReadOnly, Drawing.Imaging.PixelFormat.Format32bppArgb)
        ' LockBits converts to 32bpp ARGB whatever the source format, so each pixel is four bytes
        ' stored as B, G, R, A, and bitDepth is the byte count of the locked rows, not a bit
        ' depth. Example: a 10×2 image has stride 40, giving 80 bytes.
        Dim bitDepth = img.Height * data.Stride
        Dim bytes(bitDepth) As Byte
        Runtime.InteropServices.Marshal.Copy(data.Scan0, bytes, 0, bitDepth)
        ' The bytes are copied out before unlocking, so the loop reads a snapshot and the bitmap
        ' is not kept locked during the scan.
        img.UnlockBits(data)
        ' Starting at index 3 and stepping by 4 reads only the alpha byte of each pixel; the first
        ' value that is not 255 ends the scan with True.
        For x = 3 To bitDepth - 1 Step 4
            If bytes(x) <> 255 Then Return True
        Next x
        Return False
    End Function
    ''' <summary>
    ''' Returns a byte array containing a down-sized JPG of the passed image. It won't stretch, and has transparency kept (if present).
    ''' </summary>
    ''' <param name="image">Source image.</param>
    ''' <param name="maxWidth">Max width in pixels. 0 indicates the width of source image.</param>
    ''' <param name="maxHeight">Max height in pixels. 0 indicates the height of source image.</param>
    ''' <param name="stripMetadata">Set to true to exclude all metadata information, false to leave source image info unmodified.</param>
    Public Shared Function ResizeImageAndReturnByteArray(ByRef image As Image, ByVal maxWidth As Integer, ByVal maxHeight As Integer, ByVal stripMetadata As Boolean, Optional ByVal alwaysJpeg As Boolean = False) As Byte()
        If image Is Nothing Then Return Nothing
        ' Metadata is removed from the caller's image object itself, so the caller's image also
        ' loses its property items.
        If stripMetadata Then
            For Each id In image.PropertyIdList
                image.RemovePropertyItem(id)
            Next
        End If
        'get codec info for image
        Dim targetCodec As Imaging.ImageCodecInfo = Nothing
        ' The encoder is matched by the source's raw format GUID; an image built in memory, or a
        ' format with no encoder, leaves targetCodec Nothing, and that forces JPEG output below.
        For Each dm As Imaging.ImageCodecInfo In Imaging.ImageCodecInfo.GetImageEncoders
            If dm.FormatID = image.RawFormat.Guid Then
                targetCodec = dm
                Exit For
            End If
        Next dm
        'do resize if max size is defined
        If (maxWidth > 0 AndAlso maxHeight > 0) _
                AndAlso (image.Height > maxHeight OrElse image.Width > maxWidth) Then
            ' Resizing happens only when both limits are positive and the image exceeds at least
            ' one of them; with either limit 0 the image is saved at its own size.
            Dim newBmp As Bitmap
            ' The side with the larger overshoot ratio is pinned to its limit and the other side
            ' is scaled to keep proportions. Example: 2000×1000 with limits 800×600 gives ratios
            ' 1.67 for height and 2.5 for width, so width becomes 800 and height 1000*800/2000 =
            ' 400.
            If image.Height / maxHeight > image.Width / maxWidth Then
                newBmp = New Bitmap(CInt(image.Width * maxHeight / image.Height), maxHeight)
            Else
                newBmp = New Bitmap(maxWidth, CInt((image.Height * maxWidth / image.Width)))
            End If
            'drawing me some new stuff
            Using g As Graphics = Graphics.FromImage(newBmp)
                'don't make background white for png, in case of transparency
                If targetCodec Is Nothing OrElse targetCodec.FormatID <> Imaging.ImageFormat.Png.Guid Then g.Clear(Color.White)
                ' Targets other than PNG were first cleared to white, so transparent areas come
                ' out white; PNG keeps the new bitmap's transparent background.
                g.DrawImage(image, 0, 0, newBmp.Width, newBmp.Height)
            End Using
            Using ms As New System.IO.MemoryStream
                ' alwaysJpeg takes priority over the matched encoder; passing Nothing as encoder
                ' parameters uses that encoder's defaults.
                If alwaysJpeg OrElse targetCodec Is Nothing Then
                    newBmp.Save(ms, Imaging.ImageFormat.Jpeg)
                Else
                    newBmp.Save(ms, targetCodec, Nothing)
                End If
                ' Assigning to the function name sets the return value; ToArray copies the bytes
                ' before the stream is disposed.
                ResizeImageAndReturnByteArray = ms.ToArray
            End Using
            ' Only the temporary bitmap is disposed here; the caller's image stays alive.
            newBmp.Dispose()
        Else    'just save picture as it is
            Using ms As New System.IO.MemoryStream
                If alwaysJpeg OrElse targetCodec Is Nothing Then
                    image.Save(ms, Imaging.ImageFormat.Jpeg)
                Else
                    image.Save(ms, targetCodec, Nothing)
                End If
                ResizeImageAndReturnByteArray = ms.ToArray
            End Using
        End If
    End Function
    ''' <summary>
    ''' Appends id at the end of number. Ex: ID of 123 and value 456 will return 456123 
    ''' </summary>
    Public Shared Function PrependId(ByVal value As Int32, ByVal id As Int32) As Int32
        ' Shifts value left by the digit count of id and adds id. Example: id 123 gives Log10 ≈
        ' 2.09, floor 2, plus 1 is 3, so 456*1000+123 = 456123. id must be positive for Log10, and
        ' CInt throws when the result leaves the Int32 range.
        Return CInt(value * (10 ^ (1 + Math.Floor(Math.Log10(id)))) + id)
    End Function
    ''' <summary>
    ''' Returns a tuple containing the value and the prepended ID
    ''' </summary>
    ''' <param name="id">ID prepended to value</param>
    Public Shared Function GetPrependedValueAndId(ByVal id As Int32) As Tuple(Of Int32, Int32)
        Dim remainder As Int32
        Dim value As Int32
        ' The divisor is 10 raised to one less than the digit count of id, so only the leading
        ' digit is split off. Example: 456123 gives divisor 100000, value 4 and remainder 56123.
        value = Math.DivRem(id, Convert.ToInt32(Math.Pow(10, Math.Floor(Math.Log10(id)))), remainder)
        Return New Tuple(Of Int32, Int32)(value, remainder)
    End Function
    ''' <summary>
    ''' Computes the Gregorian Easter Sunday with the well-known anonymous integer algorithm; the
    ''' local names do not describe their values, so follow the arithmetic rather than the names.
    ''' </summary>
    Public Shared Function ComputeEaster(year As Integer) As DateTime

        Dim century As Integer = 0
        Dim earliest As Integer = 0
        Dim epact As Integer = 0
        Dim lastsunday As Integer = 0
        Dim leap As Integer = 0
        Dim moon As Integer = 0
        Dim dayRemainder As Integer = 0
        Dim numod11 As Integer = 0
        Dim offset As Integer = 0
        Dim quot28 As Integer = 0
        Dim remain900 As Integer = 0
        Dim skip As Integer = 0
        Dim thirty As Integer = 0
        Dim yearRemainder As Integer = 0

        ' epact is the year's position in the 19-year cycle.
        epact = year Mod 19
        ' century receives year \ 100, and yearRemainder receives the last two digits.
        century = Math.DivRem(year, 100, yearRemainder)
        ' quot28 receives the century divided by 4, and remain900 receives its remainder.
        quot28 = Math.DivRem(century, 4, remain900)

        numod11 = 0
        ' numod11 only collects remainders that are never used; only the quotients skip and moon
        ' feed later steps.
        skip = Math.DivRem(century + 8, 25, numod11)

        numod11 = 0
        moon = Math.DivRem(century - skip + 1, 3, numod11)

        ' earliest is a value from 0 to 29 that combines the cycle position with the century
        ' corrections.
        earliest = (19 * epact + century - quot28 - moon + 15) Mod 30

        ' offset receives the last two digits divided by 4, and leap receives the remainder.
        offset = Math.DivRem(yearRemainder, 4, leap)

        ' lastsunday is 0 to 6, the number of days added to reach a Sunday.
        lastsunday = (32 + 2 * remain900 + 2 * offset - earliest - leap) Mod 7

        numod11 = 0
        ' thirty can only be 0 or 1, since the sum is at most 18+11*29+22*6 = 469; when it is 1
        ' the date moves back one week.
        thirty = Math.DivRem(epact + 11 * earliest + 22 * lastsunday, 451, numod11)

        ' The quotient by 31 gives the month and the remainder plus one gives the day. Example: a
        ' total of 125 gives month 4, remainder 1, so day 2.
        Return New DateTime(year, Math.DivRem(earliest + lastsunday - 7 * thirty + 114, 31, dayRemainder), dayRemainder + 1)

    End Function
    ''' <summary>
    ''' Shortens the display by how close value is to today: time only for the same day; abbreviated
    ''' weekday, month-day pattern and time within the same year; the general "g" pattern otherwise.
    ''' All formats follow the current culture.
    ''' </summary>
    Public Shared Function FormatDateTime(ByVal value As Date, ByVal today As Date) As String
        If value.Year = today.Year Then
            If value.Date = today.Date Then
                Return "Kl. " & value.ToShortTimeString
            Else
                Return value.ToString("ddd") & " " & value.ToString("m") & " " & value.ToShortTimeString
            End If
        Else
            Return value.ToString("g")
        End If
    End Function
    Public Shared Function CheckRule(ByVal rule As String, ByVal o As ObjectBase) As Boolean

        ' The rule is split at the first operator character only. So "Status==Open" gives field
        ' "Status" and right side "=Open", which the other overload reads as the literal "Open",
        ' while "Status=Open" compares two properties.
        Dim iIndex As Int32 = rule.IndexOfAny(CType("=<>!", Char()))

        If iIndex < 0 Then Return False

        Dim op As RuleOperator

        ' iIndex always points at one of the four searched characters, so one case always sets op.
        Select Case rule.Chars(iIndex)
            Case "="c
                op = RuleOperator.Equal
            Case "<"c
                op = RuleOperator.LessThan
            Case ">"c
                op = RuleOperator.MoreThan
            Case "!"c
                op = RuleOperator.NotEqual
        End Select

        Return CheckRule(rule.Substring(0, iIndex), op, rule.Substring(iIndex + 1), o)

    End Function
    ''' <summary>
    ''' Each side is either a property of o, looked up by name, or a literal when it starts with
    ''' "=". Any failure counts as a pass.
    ''' </summary>
    Public Shared Function CheckRule(ByVal RuleField1 As String, ByVal RuleOperator As RuleOperator, ByVal RuleField2 As String, ByVal o As ObjectBase) As Boolean

        ' An empty left field makes the rule pass without any lookup.
        If RuleField1 <> String.Empty Then
            Try
                Dim value1 As Object

                ' Text after a leading "=" is used as a literal string; other text is a property
                ' name found on o's type, ignoring case.
                If RuleField1.Chars(0) <> "=" Then
                    value1 = ObjectBase.GetItemProperties(o.GetType).Find(RuleField1, True).GetValue(o)
                Else
                    value1 = RuleField1.Substring(1)
                End If

                Dim value2 As Object

                If RuleField2.Chars(0) <> "=" Then
                    value2 = ObjectBase.GetItemProperties(o.GetType).Find(RuleField2, True).GetValue(o)
                Else
                    value2 = RuleField2.Substring(1)
                End If

                ' Both values are typed Object, so the operators bind late and the runtime types
                ' decide whether the comparison is numeric, date or text.
                Select Case RuleOperator
                    Case PELLANOR.RuleOperator.Equal
                        If value1 = value2 Then Return True Else Return False
                    Case PELLANOR.RuleOperator.NotEqual
                        If value1 = value2 Then Return False Else Return True
                    Case PELLANOR.RuleOperator.LessThan
                        If value1 < value2 Then Return True Else Return False
                    Case PELLANOR.RuleOperator.MoreThan
                        If value1 > value2 Then Return True Else Return False
                End Select

            Catch ex As Exception

            End Try
        End If

        ' Reached when the left field is empty, when a lookup or comparison throws (for example an
        ' unknown property name or an empty right side), or when no operator case matched; all of
        ' these return True.
        Return True

    End Function
    ''' <summary>
    ''' A FieldReplacer is created per call so that its match evaluator can read properties from
    ''' FromObject.
    ''' </summary>
    Public Shared Function ReplaceFieldCodes(ByVal value As String, ByVal FromObject As Object) As String
        Dim replacer As New FieldReplacer(FromObject)
        Return replacer.ReplaceFieldCodes(value)
    End Function

    ''' <summary>
    ''' Field codes are replaced first, then date codes, so any date codes inside inserted field
    ''' values are expanded as well.
    ''' </summary>
    Public Shared Function ReplaceFieldAndDateCodes(ByVal value As String, ByVal FromObject As Object, ByVal fromDate As Date) As String
        Dim replacer As New FieldReplacer(FromObject)
        Return replacer.ReplaceFieldAndDateCodes(value, fromDate)
    End Function

    ''' <summary>
    ''' Expands %M, %D and %U with an optional signed offset (months, days, working days) and
    ''' %Now(format), all relative to fromDate. Example: "%D+7" becomes the short date seven days
    ''' after fromDate.
    ''' </summary>
    Public Shared Function ReplaceDateCodes(ByVal value As String, ByVal fromDate As Date) As String

        Dim addMonthChanger As New AddMonthsEvaluator(fromDate)

        value = Regex.Replace(value, "%M([+-][0-9][0-9]*)?", AddressOf addMonthChanger.AddMonthsDelegate)
        value = Regex.Replace(value, "%D([+-][0-9][0-9]*)?", AddressOf addMonthChanger.AddDaysDelegate)
        value = Regex.Replace(value, "%U([+-][0-9][0-9]*)?", AddressOf addMonthChanger.AddWeekdaysDelegate)
        ' The %Now group is greedy and cannot cross a line break, so its parentheses run to the
        ' last ")" on that line.
        value = Regex.Replace(value, "%Now(\(.*\))?", AddressOf addMonthChanger.AddNowDelegate)
        Return value

    End Function

    ''' <summary>
    ''' Expects clipboard HTML text carrying StartFragment and EndFragment header lines, and returns
    ''' the src of the first img tag inside that fragment.
    ''' </summary>
    Public Shared Function GetImgUrlFromHtmlFragment(ByVal html As String) As String
        Dim imageSrc As String = parseImageSrc(getHtmlFragment(html))
        Dim baseUrl As String = parseBaseURL(html)
        Return imageSrc
    End Function

    Public Shared Function GetImageFromUrl(ByVal Url As String) As Image
        Dim img As Image = Nothing
        ' The scheme is matched on an upper-cased copy, so prefixes are accepted in any case;
        ' other schemes return Nothing.
        If Url.ToUpper.StartsWith("HTTP://") OrElse Url.ToUpper.StartsWith("HTTPS://") OrElse Url.ToUpper.StartsWith("FILE://") Then
            Using client As New Net.WebClient
                Try
                    ' Download and decode failures are swallowed and leave Nothing.
                    img = Image.FromStream(New IO.MemoryStream(client.DownloadData(Url)), True)
                Catch ex As Exception

                End Try
                client.Dispose()
            End Using
        ElseIf Url.ToUpper.StartsWith("DATA:") Then
            ' The data branch is outside any Try, so malformed base64 throws to the caller; the
            ' payload is taken after the first comma and decoded as base64 whatever the header
            ' says.
            img = Image.FromStream(New IO.MemoryStream(Convert.FromBase64String(Url.Substring(Url.IndexOf(",") + 1))), True)
        End If
        Return img
    End Function

    Private Shared Function getHtmlFragment(ByVal clipboardHtml As String) As String
        ' Multiline makes ^ match at each header line; the numbers are used as character indices
        ' for Substring, and Integer.Parse throws when a header is absent.
        Dim fragmentStart As Integer = Integer.Parse(Regex.Match(clipboardHtml, "^StartFragment:(\d+)", RegexOptions.Multiline).Groups(1).Value)
        Dim fragmentEnd As Integer = Integer.Parse(Regex.Match(clipboardHtml, "^EndFragment:(\d+)", RegexOptions.Multiline).Groups(1).Value)
        Return clipboardHtml.Substring(fragmentStart, fragmentEnd - fragmentStart)
    End Function

    Private Shared Function parseImageSrc(ByVal html As String) As String
        ' Lazy quantifiers with Singleline let the tag span lines and capture the text between the
        ' quotes after src=; when no tag matches the result is an empty string.
        Return Regex.Match(html, "<img.*?src=[""'](.*?)[""'].*>", RegexOptions.IgnoreCase Or RegexOptions.Singleline).Groups(1).Value
    End Function

    Private Shared Function parseBaseURL(ByVal html As String) As String
        Return Regex.Match(html, "http://.*?/", RegexOptions.IgnoreCase).Groups(0).Value
    End Function

#Region " Class FieldReplacer "

    ''' <summary>
    ''' Holds the object whose properties fill %%Name%%, %%Name,start%% and %%Name,start,length%%
    ''' codes.
    ''' </summary>
    Private Class FieldReplacer
        Private mObject As Object

        Public Sub New(ByVal fromObject As Object)
            MyBase.new()
            mObject = fromObject
        End Sub

        Public Function ReplaceFieldCodes(ByVal value As String) As String

            ' The lazy pattern ends each match at the next %%, so two codes on one line form two
            ' matches.
            Return Regex.Replace(value, "%%.*?%%", AddressOf ReplaceFieldCode)

        End Function

        Public Function ReplaceFieldAndDateCodes(ByVal value As String, ByVal fromDate As Date) As String

            Return Tools.ReplaceDateCodes(Regex.Replace(value, "%%.*?%%", AddressOf ReplaceFieldCode), fromDate)

        End Function

        Private Function ReplaceFieldCode(ByVal m As Match) As String

            ' The %% markers are cut off and the rest is split on commas. Example: "%%Name,2,3%%"
            ' gives Name, 2, 3.
            Dim fieldCode() As String = m.Value.Substring(2, m.Value.Length - 4).Split(","c)
            Dim p As PropertyDescriptor = ObjectBase.GetItemProperties(mObject.GetType).Find(fieldCode(0), True)

            ' An unknown property name leaves the whole code text in the output unchanged.
            If p IsNot Nothing Then
                If fieldCode.Length > 1 Then
                    Dim s As String = CType(p.GetValue(mObject), String)
                    Dim i As Int32
                    ' A start that does not parse becomes 0, which yields empty text.
                    Int32.TryParse(fieldCode(1), i)
                    ' A positive start is 1-based. Example: on "abcdefgh", "%%Name,2,3%%" gives
                    ' "bcd", and a length that would pass the end returns the rest of the value
                    ' instead.
                    If i > 0 Then
                        ' A start beyond the value's length gives empty text.
                        If s.Length >= i Then
                            If fieldCode.Length > 2 Then
                                Dim j As Int32
                                Int32.TryParse(fieldCode(2), j)
                                If j > 0 AndAlso s.Length >= i + j Then
                                    Return s.Substring(i - 1, j)
                                Else
                                    Return s.Substring(i - 1)
                                End If
                            Else
                                Return s.Substring(i - 1)
                            End If
                        Else
                            Return String.Empty
                        End If
                    ElseIf i < 0 Then
                        ' A negative start counts from the end. Example: on "abcdefgh",
                        ' "%%Name,-3%%" gives "fgh" and "%%Name,-3,2%%" gives "fg"; when the
                        ' magnitude is not smaller than the length, the whole value is returned.
                        If s.Length > -i Then
                            If fieldCode.Length > 2 Then
                                Dim j As Int32
                                Int32.TryParse(fieldCode(2), j)
                                If j > 0 AndAlso -i >= j Then
                                    Return s.Substring(s.Length + i, j)
                                Else
                                    Return s.Substring(s.Length + i)
                                End If
                            Else
                                Return s.Substring(s.Length + i)
                            End If
                        Else
                            Return CType(p.GetValue(mObject), String)
                        End If
                    Else
                        Return String.Empty
                    End If
                Else
                    Return CType(p.GetValue(mObject), String)
                End If
            Else
                Return m.Value
            End If
        End Function

    End Class

#End Region

#Region " Class AddMonthsEvaluator "
    ''' <summary>
    ''' Each method is the match evaluator for one date code and formats FromDate's date part; a
    ''' code with no offset yields FromDate itself as a short date.
    ''' </summary>
    Private Class AddMonthsEvaluator
        Public FromDate As Date
        Public Sub New(ByVal fromDate As Date)
            MyBase.New()
            Me.FromDate = fromDate
        End Sub

        Public Function AddMonthsDelegate(ByVal m As Match) As String
            If m.Value.Length > 2 Then
                ' Substring(2) drops the two-character code and leaves the signed offset, such as
                ' "+3", for CInt to parse; AddMonths clamps to the month's last day when the
                ' target month is shorter.
                Return FromDate.Date.AddMonths(CInt(m.Value.Substring(2))).ToShortDateString
            Else
                Return FromDate.Date.ToShortDateString
            End If
        End Function
        Public Function AddDaysDelegate(ByVal m As Match) As String
            If m.Value.Length > 2 Then
                Return FromDate.Date.AddDays(CDbl(m.Value.Substring(2))).ToShortDateString
            Else
                Return FromDate.Date.ToShortDateString
            End If
        End Function
        ''' <summary>
        ''' Counts working days by stepping one day at a time and skipping weekends. Example: Friday
        ''' with "%U+1" gives the following Monday.
        ''' </summary>
        Public Function AddWeekdaysDelegate(ByVal m As Match) As String
            If m.Value.Length > 2 Then
                Dim iDays As Integer
                If Int32.TryParse(m.Value.Substring(2), iDays) Then
                    Dim d As Date = FromDate.Date
                    If iDays < 0 Then
                        iDays = -iDays
                        For i As Int32 = 1 To iDays
                            d = d.AddDays(-1)
                            ' Going backwards, landing on Saturday steps one more day and landing
                            ' on Sunday steps two more, so both end on Friday.
                            If d.DayOfWeek = DayOfWeek.Saturday Then d = d.AddDays(-1) Else If d.DayOfWeek = DayOfWeek.Sunday Then d = d.AddDays(-2)
                        Next
                    Else
                        For i As Int32 = 1 To iDays
                            d = d.AddDays(1)
                            ' Going forwards, Saturday jumps two days and Sunday one, so both end
                            ' on Monday.
                            If d.DayOfWeek = DayOfWeek.Saturday Then d = d.AddDays(2) Else If d.DayOfWeek = DayOfWeek.Sunday Then d = d.AddDays(1)
                        Next
                    End If
                    Return d.ToShortDateString
                Else
                    ' An offset too large for Int32 fails TryParse and returns the unshifted date.
                    Return FromDate.Date.ToShortDateString
                End If
            Else
                Return FromDate.Date.ToShortDateString
            End If
        End Function
        ''' <summary>
        ''' "%Now(" is five characters, so Substring(5, Length - 6) keeps only the text inside the
        ''' parentheses as the format. Example: "%Now(yyyy)" formats with "yyyy". Time parts show
        ''' midnight because the value is FromDate.Date.
        ''' </summary>
        Public Function AddNowDelegate(ByVal m As Match) As String
            If m.Value.Length > 5 Then
                Return FromDate.Date.ToString(m.Value.Substring(5, m.Value.Length - 6))
            Else
                Return FromDate.Date.ToString("g")
            End If
        End Function

    End Class
#End Region

    ''' <summary>
    ''' One entry from the currency feed; ToString returns Name, the description text.
    ''' </summary>
    Public Class CurrencyRate
        Public Property ISO As String
        Public Property Name As String
        Public Property Unit As Int32
        Public Property Rate As Decimal
        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
    ''' <summary>
    ''' Shared cache of the last successful feed read, keyed by currency code, with the moment that
    ''' read began.
    ''' </summary>
    Private Shared CachedCurrencies As Dictionary(Of String, CurrencyRate)
    Private Shared CachedCurrenciesTimeStamp As Date
    Public Shared Function ReadCurrencies() As Dictionary(Of String, CurrencyRate)

        ' The cache is reused only on the same calendar day and on the same side of hour 10.
        ' Example: a read at 9 has sign -1 and a call at 11 has sign +1, so it refetches; hour 10
        ' itself has sign 0 and matches neither side.
        If CachedCurrencies IsNot Nothing AndAlso _
                CachedCurrenciesTimeStamp.Date = Now.Date AndAlso _
                Math.Sign(CachedCurrenciesTimeStamp.Hour - 10) = Math.Sign(Now.Hour - 10) Then
            Return CachedCurrencies
        End If

        ' The time is captured before loading, so the stamp marks when the request began.
        Dim days As Date = Now

        Dim xDoc As New Xml.XmlDocument
        ' A Nothing resolver stops external DTDs and entities from being fetched while loading.
        xDoc.XmlResolver = Nothing
        Try
            ' A load failure returns Nothing, which callers can tell apart from an empty
            ' dictionary.
            xDoc.Load(My.Settings.PELLANOR_CurrencyRatesUrl)
        Catch ex As Exception
            Return Nothing
        End Try

        Dim rates As New Dictionary(Of String, CurrencyRate)

        ' Only a root named "currency" is read; each "rate" child needs a "code" element, and the
        ' other fields are optional.
        If xDoc.DocumentElement.LocalName = "currency" Then
            For Each x As Xml.XmlNode In xDoc.DocumentElement.ChildNodes
                If x.LocalName = "rate" Then
                    Dim e As Xml.XmlElement = x("code")
                    If e IsNot Nothing Then
                        Dim r As New CurrencyRate
                        r.ISO = e.InnerText
                        e = x("description")
                        If e IsNot Nothing Then
                            r.Name = e.InnerText
                        End If
                        e = x("unit")
                        If e IsNot Nothing Then
                            Int32.TryParse(e.InnerText, r.Unit)
                        End If
                        e = x("transfer")
                        If e IsNot Nothing Then
                            e = e("buy")
                            If e IsNot Nothing Then
                                ' Number styles Any with invariant culture accept the feed's
                                ' decimal point; an unparsable value leaves Rate at 0.
                                Decimal.TryParse(e.InnerText, Globalization.NumberStyles.Any, Globalization.NumberFormatInfo.InvariantInfo, r.Rate)
                                ' Entries are stored only when transfer/buy exists; a repeated
                                ' code overwrites the earlier entry.
                                rates(r.ISO) = r
                            End If
                        End If
                    End If
                End If
            Next
        End If

        ' An empty result is returned but not cached, so the next call tries the feed again; the
        ' cached dictionary itself is what callers receive.
        If rates.Count > 0 Then
            CachedCurrencies = rates
            CachedCurrenciesTimeStamp = days
        End If

        Return rates

    End Function


    ''' <summary>
    ''' Each character first picks one of the three sets with equal chance, then one character from
    ''' it. So characters in smaller sets are likelier: each of the 15 in the last set has 1/45,
    ''' each of the 24 in the first has 1/72. Nothing guarantees every set appears, and a length of
    ''' zero or less returns an empty string.
    ''' </summary>
    Public Shared Function GeneratePassword(ByVal length As Integer) As String
        Dim charset As String() = {
            "ABCDEFGHJKLMNPQRSTUVWXYZ",
            "abcdefghijkmnopqrstuvwxyz",
            "%$#!/&123456789"
        }
        Dim password As String = String.Empty
        Using rand As New Security.Cryptography.RNGCryptoServiceProvider()
            Do While password.Length < length
                Dim maxIndex = GetRandomIndex(rand, 3)
                password &= charset(maxIndex)(GetRandomIndex(rand, charset(maxIndex).Length))
            Loop
        End Using
        Return password
    End Function

    ''' <summary>
    ''' Returns a uniform index from 0 to maxValue - 1 by rejecting raw values at or above the
    ''' largest multiple of maxValue; maxValue must be positive.
    ''' </summary>
    Private Shared Function GetRandomIndex(ByVal rng As Security.Cryptography.RandomNumberGenerator, ByVal maxValue As Integer) As Integer
        Dim buffer(3) As Byte
        ' Example: for 24, UInteger.MaxValue Mod 24 is 15, so limit is 4294967280, an exact
        ' multiple of 24, and Mod gives every index equally often.
        Dim limit As UInteger = UInteger.MaxValue - (UInteger.MaxValue Mod CUInt(maxValue))
        Dim number As UInteger
        Do
            rng.GetBytes(buffer)
            number = BitConverter.ToUInt32(buffer, 0)
        Loop While number >= limit
        Return CInt(number Mod CUInt(maxValue))
    End Function

    ''' <summary>
    ''' Drops characters 31 and 2 and keeps everything else in order; null or empty input returns an
    ''' empty string.
    ''' </summary>
    Public Shared Function RemoveUsStxCharacters(content As String) As String
        If String.IsNullOrEmpty(content) Then Return String.Empty
        Dim cBuffer As New System.Text.StringBuilder
        For iIndex As Integer = 0 To content.Length - 1
            Dim c As Char = content.Chars(iIndex)
            If c <> Chr(31) AndAlso c <> Chr(2) Then cBuffer.Append(c)
        Next
        Return cBuffer.ToString
    End Function
    ''' <summary>
    ''' Returns Nothing for null or empty input, and also when no character survives the filter.
    ''' </summary>
    Public Shared Function RemoveIllegalXMLCharacters(ByVal Content As String) As String
        If Content Is Nothing OrElse Content = String.Empty Then Return Nothing
        '
        ' Xml characters range
        '
        '	Char	   ::=   	#x9 | #xA | #xD | [#x20-#xD7FF] | [#xE000-#xFFFD] | [#x10000-#x10FFFF]
        '
        ' Illegal characters Xml:
        '           	    0x00 - 0x1F
        '           	    0xD800 - 0xDFFF
        '           	    0xFFFE - 0xFFFF
        '           	    > 0x10FFFF

        ' This function returns a string without these characters.

        Dim cBuffer As New System.Text.StringBuilder
        For iIndex As Integer = 0 To Content.Length - 1
            Dim c As Char = Content.Chars(iIndex)
            ' Each Char is one UTF-16 unit, so surrogate halves (55296–57343) fall between the
            ' kept ranges and characters above U+FFFF are removed along with control characters.
            If c = ControlChars.Tab OrElse c = ControlChars.Lf OrElse c = ControlChars.Cr OrElse _
               (c >= " "c AndAlso AscW(c) <= 55295) OrElse _
               (AscW(c) >= 57344 AndAlso AscW(c) <= 65533) OrElse _
               (AscW(c) >= 65536 AndAlso AscW(c) <= 1114111) Then
                cBuffer.Append(c)
            End If
        Next
        If cBuffer.Length > 0 Then Return cBuffer.ToString Else Return Nothing
    End Function
    ''' <summary>
    ''' Capitalises each run of letters and digits. Example: "OSLO AS" becomes "Oslo AS", while
    ''' "10KV" keeps its case because it contains a digit.
    ''' </summary>
    Public Shared Function ToTitleCase(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then Return value
        Dim exceptSuffixes As String() = New String() {"AS", "ASA", "ANS", "DA", "KS", "MS", "GB", "ISBN", "ISO", "ISSN", "MB", "NB", "NOK", "MC", "MTB", "W", "MV"}
        Dim exceptPrefixes As String() = New String() {"dB", "kV", "Mb", "mV", "GWh", "GWt", "MHz", "kVA"}
        Dim s As New System.Text.StringBuilder
        For i As Int32 = 0 To value.Length - 1
            If Char.IsLetterOrDigit(value.Chars(i)) Then
                ' Word began
                Dim allUpper As Boolean = True
                Dim hasNumber = False
                Dim j As Int32 = i
                Do While j < value.Length
                    If Not Char.IsLetterOrDigit(value.Chars(j)) Then
                        Exit Do
                    ElseIf Char.IsDigit(value.Chars(j)) Then
                        hasNumber = True
                    ElseIf Char.IsLower(value.Chars(j)) Then
                        allUpper = False
                    End If
                    j += 1
                Loop
                ' A word keeps its case if it has a digit, is all upper case, shorter than five
                ' characters and listed in exceptSuffixes, or exactly matches an exceptPrefixes
                ' entry; the lists are compared case-sensitively, so "MHZ" becomes "Mhz".
                If hasNumber OrElse (allUpper AndAlso (j - i < 5 AndAlso exceptSuffixes.Contains(value.Substring(i, j - i)))) OrElse exceptPrefixes.Contains(value.Substring(i, j - i)) Then
                    ' Don't touch all upper! Don't touch combinations with numbers!
                    s.Append(value.Substring(i, j - i))
                Else
                    ' All lower!
                    s.Append(Char.ToUpper(value.Chars(i)) & value.Substring(i + 1, j - 1 - i).ToLower)
                End If
                ' Setting i to the word's last index lets Next move straight to the character
                ' after the word.
                i = j - 1
            Else
                s.Append(value.Chars(i))
            End If
        Next
        Return s.ToString
    End Function
    ''' <summary>
    ''' Null or whitespace-only input is returned as it is.
    ''' </summary>
    Public Shared Function ToCapitalFirstLetter(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then Return value
        Return Char.ToUpper(value.Chars(0)) & value.Substring(1).ToLower
    End Function
    ''' <summary>
    ''' The minus sign counts as a digit, so -5 gives 2 and Int32.MinValue gives 11.
    ''' </summary>
    Public Shared Function GetNoOfDigits(value As Integer) As Int32
        If value >= 0 Then
            If value < 10 Then Return 1
            If value < 100 Then Return 2
            If value < 1000 Then Return 3
            If value < 10000 Then Return 4
            If value < 100000 Then Return 5
            If value < 1000000 Then Return 6
            If value < 10000000 Then Return 7
            If value < 100000000 Then Return 8
            If value < 1000000000 Then Return 9
            Return 10
        Else
            If value > -10 Then Return 2
            If value > -100 Then Return 3
            If value > -1000 Then Return 4
            If value > -10000 Then Return 5
            If value > -100000 Then Return 6
            If value > -1000000 Then Return 7
            If value > -10000000 Then Return 8
            If value > -100000000 Then Return 9
            If value > -1000000000 Then Return 10
            Return 11
        End If
    End Function

    ''' <summary>
    ''' Builds a fixed-width line with value1 on the left, value2 centred and value3 on the right,
    ''' without inserting any line breaks.
    ''' </summary>
    Public Shared Function MakeLine(ByVal value1 As String, ByVal value2 As String, ByVal value3 As String, ByVal lineLength As Int32) As String
        Dim sb As New System.Text.StringBuilder(lineLength)
        If Not String.IsNullOrWhiteSpace(value1) Then sb.Append(value1)
        If Not String.IsNullOrWhiteSpace(value2) Then
            ' The division is floating and the result is rounded to even on assignment. Example:
            ' width 40 and a 3-character value2 give 20 - 1.5 = 18.5, rounded to 18; if value1
            ' already reaches that column, value2 follows it directly.
            Dim i As Int32 = lineLength / 2 - value2.Length / 2
            Dim j As Int32 = sb.Length
            If i < j Then
                sb.Append(value2)
            Else
                sb.Append(Space(i - j) & value2)
            End If
        End If
        If Not String.IsNullOrWhiteSpace(value3) Then
            Dim nStart As Integer = sb.ToString.Length
            Dim nLength As Integer = value3.Length
            ' When value3 does not fit, nSpaces fills out the current width-sized block; if that
            ' space is too small, value3 is right-aligned in the next block. Example: width 20, 18
            ' characters so far and a 5-character value3 append 2 spaces, then 15 spaces and
            ' value3, for 40 characters.
            If nLength + nStart > lineLength Then
                Dim nSpaces As Object = lineLength - (nStart Mod lineLength)
                If nSpaces > nLength + 1 Then
                    sb.Append(Space(CInt(nSpaces - nLength)) + value3)
                Else
                    sb.Append(Space(CInt(nSpaces)))
                    sb.Append(Space(lineLength - nLength) + value3)
                End If
            Else
                ' The padding width reduces to lineLength - nStart, so value3 ends exactly at
                ' lineLength.
                sb.Append(value3.PadLeft(lineLength - nStart + value3.Length - nLength))
            End If
        End If
        Return sb.ToString
    End Function
    ''' <summary>
    ''' Centres each line to lineLength, word-wraps longer lines at the last space that fits, and
    ''' joins the results with CrLf; null or whitespace-only input returns an empty string.
    ''' </summary>
    Public Shared Function CenterSection(ByVal value As String, lineLength As Int32) As String
        If String.IsNullOrWhiteSpace(value) Then Return String.Empty
        Dim sl As New List(Of String)
        Dim sr As New IO.StringReader(value)
        Dim sLine = sr.ReadLine
        Do Until sLine Is Nothing
            Dim nl As Integer = sLine.Length
            If nl = lineLength Then
                sl.Add(sLine)
            ElseIf nl < lineLength Then
                sl.Add(CenterShortLine(sLine, lineLength))
            ElseIf nl > lineLength Then
                ' Lines which is longer than lineLength
                Dim tp As Integer = 0
                ' Example: width 10 and "aaaa bbbb cccc": the first window ends in a space at 9,
                ' so "aaaa bbbb" is emitted and tp jumps to 10, after which "cccc" is centred as
                ' the tail.
                Do While tp + lineLength < sLine.Length
                    Dim p As Integer = sLine.Substring(tp, lineLength).LastIndexOf(" "c)
                    ' A window with no space is cut hard at lineLength and emitted without
                    ' padding.
                    If p = -1 Then
                        sl.Add(sLine.Substring(tp, lineLength))
                        tp += lineLength
                    Else
                        sl.Add(CenterShortLine(sLine.Substring(tp, p), lineLength))
                        tp += p + 1
                    End If
                Loop
                If tp < sLine.Length Then
                    sl.Add(CenterShortLine(sLine.Substring(tp), lineLength))
                End If
            End If
            sLine = sr.ReadLine
        Loop
        Return Join(sl.ToArray, vbCrLf)
    End Function
    ''' <summary>
    ''' Add spaces in both ends to center text
    ''' </summary>
    Private Shared Function CenterShortLine(ByVal value As String, lineLength As Int32) As String
        Dim noOfSpaces As Int32 = lineLength - value.Length
        Dim noOfSpaces_div_2 As Int32 = noOfSpaces \ 2
        Dim noOfSpaces_div_2_b As Int32 = noOfSpaces_div_2

        ' The odd extra space goes to the left. Example: "abc" in width 10 gets 4 spaces before
        ' and 3 after. Callers pass values no longer than lineLength.
        Return Space(noOfSpaces_div_2 + noOfSpaces Mod 2) & value & Space(noOfSpaces_div_2_b)
    End Function

End Class
