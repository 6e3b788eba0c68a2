Imports System.IO
Imports System.Text

''' <summary>
''' One contact of an address book, as the list in AddressBook holds it. The list shows FullName,
''' and finds entries by it.
''' </summary>
Public Class ContactInfo

    ''' <summary>
    ''' Stays -1 unless the four-value constructor sets it; vCardImport never changes it.
    ''' </summary>
    Public Property ContactID As Integer = -1
    ''' <summary>
    ''' vCardImport always rebuilds it; ToString returns it, so it is what the list shows.
    ''' </summary>
    Public Property FullName As String = ""
    Public Property Title As String = ""
    Public Property FirstName As String = ""
    Public Property MiddleName As String = ""
    Public Property LastName As String = ""
    Public Property Suffix As String = ""
    Public Property Company As String = ""
    Public Property JobTitle As String = ""
    Public Property EmailAddress1 As String = ""
    Public Property EmailAddress2 As String = ""
    Public Property EmailAddress3 As String = ""
    Public Property WebPage As String = ""
    Public Property HomePhone As String = ""
    Public Property MobilePhone As String = ""
    Public Property BusinessPhone As String = ""
    Public Property BusinessFax As String = ""
    Public Property OtherPhone As String = ""
    Public Property Notes As String = ""
    Public Property HomeStreet As String = ""
    Public Property HomeCity As String = ""
    Public Property HomeState As String = ""
    Public Property HomePostal As String = ""
    Public Property HomeCountry As String = ""
    Public Property BusinessStreet As String = ""
    Public Property BusinessCity As String = ""
    Public Property BusinessState As String = ""
    Public Property BusinessPostal As String = ""
    Public Property BusinessCountry As String = ""
    ''' <summary>
    ''' May be Nothing; vCardExport then writes no PHOTO line.
    ''' </summary>
    Public Property Photo As Image

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Only these four fields are set; all the others keep their empty defaults.
    ''' </summary>
    Public Sub New(ByVal ContactID As Integer, ByVal FullName As String, ByVal HomePhone As String, ByVal BusinessPhone As String)
        Me.ContactID = ContactID
        Me.FullName = FullName
        Me.HomePhone = HomePhone
        Me.BusinessPhone = BusinessPhone
    End Sub

    Public Overrides Function ToString() As String
        Return FullName
    End Function

#Region " vCard "

    ''' <summary>
    ''' The contact as the text of a vCard 3.0 (.vcf) file. Only filled fields are written; the
    ''' photo goes in as a JPEG.
    ''' </summary>
    Public Function vCardExport() As String
        Dim sb As New StringBuilder
        AddLine(sb, "BEGIN:VCARD")
        AddLine(sb, "VERSION:3.0")
        ' The five N parts are last, first, middle, title and suffix, each escaped, with empty
        ' ones still separated, e.g. "Doe" and "John" alone give "N:Doe;John;;;".
        AddLine(sb, "N:" & Join(LastName, FirstName, MiddleName, Title, Suffix))
        ' N and FN are written even when empty, as a 3.0 card needs both.
        AddLine(sb, "FN:" & Escape(Text(FullName).Trim))
        AddField(sb, "ORG", Company)
        AddField(sb, "TITLE", JobTitle)
        AddField(sb, "TEL;TYPE=HOME,VOICE", HomePhone)
        AddField(sb, "TEL;TYPE=CELL,VOICE", MobilePhone)
        AddField(sb, "TEL;TYPE=WORK,VOICE", BusinessPhone)
        AddField(sb, "TEL;TYPE=WORK,FAX", BusinessFax)
        AddField(sb, "TEL;TYPE=VOICE", OtherPhone)
        ' The address is written only when some part of it is filled.
        If (HomeStreet & HomeCity & HomeState & HomePostal & HomeCountry) <> "" Then
            ' The two empty parts come before the street, so the street is the third of seven
            ' parts; vCardImport reads seven parts back and joins the first three into the street.
            AddLine(sb, "ADR;TYPE=HOME:" & Join("", "", HomeStreet, HomeCity, HomeState, HomePostal, HomeCountry))
        End If
        If (BusinessStreet & BusinessCity & BusinessState & BusinessPostal & BusinessCountry) <> "" Then
            AddLine(sb, "ADR;TYPE=WORK:" & Join("", "", BusinessStreet, BusinessCity, BusinessState, BusinessPostal, BusinessCountry))
        End If
        AddField(sb, "EMAIL;TYPE=INTERNET,PREF", EmailAddress1)
        AddField(sb, "EMAIL;TYPE=INTERNET", EmailAddress2)
        AddField(sb, "EMAIL;TYPE=INTERNET", EmailAddress3)
        AddField(sb, "URL", WebPage)
        AddField(sb, "NOTE", Notes)
        If Photo IsNot Nothing Then
            Try
                Using ms As New MemoryStream
                    Photo.Save(ms, Imaging.ImageFormat.Jpeg)
                    ' The whole base64 text is a single line; AddLine folds it.
                    AddLine(sb, "PHOTO;ENCODING=b;TYPE=JPEG:" & Convert.ToBase64String(ms.ToArray))
                End Using
            Catch ex As Exception
                ' A picture that cannot be encoded is left out rather than failing the export.
            End Try
        End If
        AddLine(sb, "END:VCARD")
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Reads the first card of .vcf text (vCard 2.1 or 3.0) into this contact. FullName is built
    ''' from the first and last name, as the address book builds it; a card without them takes FN.
    ''' </summary>
    Public Sub vCardImport(ByVal vcard As String)
        Dim emails As New List(Of String)
        Dim fn As String = ""

        For Each line As String In Unfold(vcard)
            ' The colon is looked for outside quotes, so a quoted parameter value may contain a
            ' colon.
            Dim colon As Integer = ValueStart(line)
            If colon < 0 Then Continue For
            Dim head() As String = line.Substring(0, colon).Split(";"c)
            ' Names are upper-cased, so "tel" and "TEL" match the same case below.
            Dim name As String = head(0).ToUpperInvariant
            ' A group prefix ("item1.EMAIL") is dropped.
            If name.Contains(".") Then name = name.Substring(name.LastIndexOf("."c) + 1)
            Dim types As New List(Of String)
            Dim encoding As String = ""
            For i As Integer = 1 To head.Length - 1
                Dim p As String = head(i).Trim
                Dim eq As Integer = p.IndexOf("="c)
                ' A parameter without "=" is a bare 2.1 type, so "TEL;HOME;VOICE" gives the types
                ' HOME and VOICE; "TYPE=WORK,FAX" gives WORK and FAX.
                Dim key As String = If(eq < 0, "TYPE", p.Substring(0, eq).Trim.ToUpperInvariant)
                Dim val As String = If(eq < 0, p, p.Substring(eq + 1)).Trim(""""c).ToUpperInvariant
                If key = "TYPE" Then
                    types.AddRange(val.Split(","c))
                ElseIf key = "ENCODING" Then
                    encoding = val
                End If
            Next
            Dim raw As String = line.Substring(colon + 1)
            ' Quoted-printable text is decoded before the Unescape of each field.
            If encoding = "QUOTED-PRINTABLE" Then raw = DecodeQuotedPrintable(raw)

            Select Case name
                Case "END"
                    ' Reading stops at the first card's end, so any further cards in the text are
                    ' ignored.
                    Exit For
                Case "N"
                    ' Parts gives at least five parts, so the indexes below are always in range.
                    Dim n() As String = Parts(raw, 5)
                    LastName = n(0) : FirstName = n(1) : MiddleName = n(2) : Title = n(3) : Suffix = n(4)
                Case "FN"
                    fn = Unescape(raw)
                Case "ORG"
                    ' Only the organization's name, the first part, is kept.
                    Company = Parts(raw, 1)(0)
                Case "TITLE"
                    JobTitle = Unescape(raw)
                Case "URL"
                    WebPage = Unescape(raw)
                Case "NOTE"
                    Notes = Unescape(raw)
                Case "EMAIL"
                    ' A preferred address goes to the front; with several marked PREF, the last
                    ' one read ends up first.
                    If types.Contains("PREF") Then emails.Insert(0, Unescape(raw)) Else emails.Add(Unescape(raw))
                Case "TEL"
                    SetPhone(types, Unescape(raw))
                Case "ADR"
                    Dim a() As String = Parts(raw, 7)
                    ' Post office box, extended address and street are joined with ", ", skipping
                    ' empty ones, so ";;1 Main St;Town;;;" gives the street "1 Main St".
                    Dim street As String = String.Join(", ", New String() {a(0), a(1), a(2)}.Where(Function(s) s <> ""))
                    ' An address not marked WORK, an untyped one too, fills the home fields.
                    If types.Contains("WORK") Then
                        BusinessStreet = street : BusinessCity = a(3) : BusinessState = a(4) : BusinessPostal = a(5) : BusinessCountry = a(6)
                    Else
                        HomeStreet = street : HomeCity = a(3) : HomeState = a(4) : HomePostal = a(5) : HomeCountry = a(6)
                    End If
                Case "PHOTO"
                    ' Only inline pictures are read: "B" is the 3.0 encoding and "BASE64" the 2.1
                    ' one. Spaces are removed before decoding.
                    If encoding = "B" OrElse encoding = "BASE64" Then
                        Try
                            ' The stream stays open for as long as the image is used.
                            Photo = Image.FromStream(New MemoryStream(Convert.FromBase64String(raw.Replace(" ", ""))))
                        Catch ex As Exception
                            ' A picture that cannot be decoded also clears a photo read from an
                            ' earlier PHOTO line.
                            Photo = Nothing
                        End Try
                    End If
            End Select
        Next

        ' At most three addresses are kept; with fewer, the remaining email fields keep their
        ' earlier values.
        If emails.Count > 0 Then EmailAddress1 = emails(0)
        If emails.Count > 1 Then EmailAddress2 = emails(1)
        If emails.Count > 2 Then EmailAddress3 = emails(2)

        If FirstName = "" AndAlso LastName = "" AndAlso fn.Trim <> "" Then
            ' Without a name line the full name is split: its last word is the last name.
            Dim i As Integer = fn.Trim.LastIndexOf(" "c)
            ' A single word becomes the first name; "Mary Ann Smith" gives "Mary Ann" and "Smith".
            If i < 0 Then
                FirstName = fn.Trim
            Else
                FirstName = fn.Trim.Substring(0, i).Trim
                LastName = fn.Trim.Substring(i + 1)
            End If
            FullName = fn.Trim
        Else
            ' "John" and "Doe" give "John Doe".
            FullName = FirstName.Trim & " " & LastName.Trim
        End If
    End Sub

    ''' <summary>
    ''' The first number of each kind fills its field; any others go to OtherPhone.
    ''' </summary>
    Private Sub SetPhone(ByVal types As List(Of String), ByVal number As String)
        ' The order of the checks settles mixed types: FAX comes before CELL, CELL before WORK and
        ' WORK before HOME, so "WORK,FAX" fills BusinessFax. When that field is already filled,
        ' the number falls through to OtherPhone, which takes only the first such number.
        If types.Contains("FAX") Then
            If BusinessFax = "" Then BusinessFax = number : Return
        ElseIf types.Contains("CELL") Then
            If MobilePhone = "" Then MobilePhone = number : Return
        ElseIf types.Contains("WORK") Then
            If BusinessPhone = "" Then BusinessPhone = number : Return
        ElseIf types.Contains("HOME") Then
            If HomePhone = "" Then HomePhone = number : Return
        End If
        If OtherPhone = "" Then OtherPhone = number
    End Sub

    ''' <summary>
    ''' Turns Nothing into "", so the callers can compare and escape without null checks.
    ''' </summary>
    Private Shared Function Text(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Return s
    End Function

    Private Shared Sub AddField(ByVal sb As StringBuilder, ByVal name As String, ByVal value As String)
        ' Empty and Nothing values write no line at all.
        If Text(value) <> "" Then AddLine(sb, name & ":" & Escape(value))
    End Sub

    ''' <summary>
    ''' Ends the line with CR LF, folding it into 75-character pieces, each further piece starting
    ''' with a space.
    ''' </summary>
    Private Shared Sub AddLine(ByVal sb As StringBuilder, ByVal line As String)
        Dim i As Integer = 0
        Do
            ' The first piece takes 75 characters and each later one 74 after its leading space,
            ' so 200 characters go out as 75, 74 and 51. An empty line still runs once and writes
            ' just CR LF.
            Dim n As Integer = Math.Min(If(i = 0, 75, 74), line.Length - i)
            If i > 0 Then sb.Append(" ")
            sb.Append(line, i, n).Append(vbCrLf)
            i += n
        Loop While i < line.Length
    End Sub

    Private Shared Function Join(ByVal ParamArray values() As String) As String
        ' Each value is escaped before joining, so only the joining semicolons stay unescaped.
        Return String.Join(";", values.Select(Function(v) Escape(Text(v))))
    End Function

    Private Shared Function Escape(ByVal value As String) As String
        ' The backslash is doubled first, so the backslashes added for ";", "," and the line
        ' breaks are not doubled again; "a;b" becomes "a\;b".
        Return Text(value).Replace("\", "\\").Replace(";", "\;").Replace(",", "\,").Replace(vbCrLf, "\n").Replace(vbLf, "\n").Replace(vbCr, "\n")
    End Function

    ''' <summary>
    ''' Undoes Escape; line breaks come back as CR LF, as the form's text boxes need.
    ''' </summary>
    Private Shared Function Unescape(ByVal value As String) As String
        Dim sb As New StringBuilder
        Dim i As Integer = 0
        While i < value.Length
            ' A backslash keeps the character after it, so "\;" gives ";" and "\\" gives "\". A
            ' backslash at the very end is kept as it is.
            If value(i) = "\"c AndAlso i + 1 < value.Length Then
                Dim c As Char = value(i + 1)
                If c = "n"c OrElse c = "N"c Then sb.Append(vbCrLf) Else sb.Append(c)
                i += 2
            Else
                sb.Append(value(i))
                i += 1
            End If
        End While
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Splits a structured value at the semicolons that are not escaped, and gives at least count
    ''' unescaped parts.
    ''' </summary>
    Private Shared Function Parts(ByVal value As String, ByVal count As Integer) As String()
        Dim found As New List(Of String)
        Dim start As Integer = 0
        Dim i As Integer = 0
        While i < value.Length
            If value(i) = "\"c Then
                ' The escaped character is skipped, so "Doe\;Jr;John" splits into "Doe;Jr" and
                ' "John", not at the escaped semicolon.
                i += 2
                Continue While
            End If
            If value(i) = ";"c Then
                found.Add(Unescape(value.Substring(start, i - start)))
                start = i + 1
            End If
            i += 1
        End While
        ' The text after the last semicolon is the final part, empty when the value ends in ";".
        found.Add(Unescape(value.Substring(Math.Min(start, value.Length))))
        ' Parts are padded up to count, but more than count are kept.
        While found.Count < count
            found.Add("")
        End While
        Return found.ToArray
    End Function

    ''' <summary>
    ''' The position of the colon that ends the name and parameters, outside quotes; -1 if none.
    ''' </summary>
    Private Shared Function ValueStart(ByVal line As String) As Integer
        Dim quoted As Boolean = False
        For i As Integer = 0 To line.Length - 1
            ' Each quote toggles the state, so a colon between a pair of quotes is passed over.
            If line(i) = """"c Then quoted = Not quoted
            If line(i) = ":"c AndAlso Not quoted Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Joins folded lines (a break followed by a space or tab), and quoted-printable lines that
    ''' end in a soft break ("=").
    ''' </summary>
    Private Shared Function Unfold(ByVal vcard As String) As List(Of String)
        Dim lines As New List(Of String)
        For Each l As String In vcard.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(ChrW(10))
            ' A continuation line loses its leading space or tab and is joined straight onto the
            ' line before it.
            If lines.Count > 0 AndAlso l.Length > 0 AndAlso (l(0) = " "c OrElse l(0) = vbTab) Then
                lines(lines.Count - 1) &= l.Substring(1)
            ElseIf lines.Count > 0 AndAlso lines(lines.Count - 1).EndsWith("=") AndAlso lines(lines.Count - 1).ToUpperInvariant.Contains("QUOTED-PRINTABLE") Then
                lines(lines.Count - 1) &= vbLf & l
            ElseIf l.Trim <> "" Then
                lines.Add(l)
            End If
        Next
        Return lines
    End Function

    Private Shared Function DecodeQuotedPrintable(ByVal value As String) As String
        Dim bytes As New List(Of Byte)
        Dim i As Integer = 0
        While i < value.Length
            If value(i) = "="c AndAlso i + 1 < value.Length AndAlso value(i + 1) = ChrW(10) Then
                i += 2
            ElseIf value(i) = "="c AndAlso i + 2 < value.Length AndAlso Uri.IsHexDigit(value(i + 1)) AndAlso Uri.IsHexDigit(value(i + 2)) Then
                ' The bytes are gathered and decoded as UTF-8 at the end, so "=C3=A9" becomes one
                ' "é" rather than two characters.
                bytes.Add(Convert.ToByte(value.Substring(i + 1, 2), 16))
                i += 3
            Else
                ' Plain characters are added as their own UTF-8 bytes, so they decode back
                ' unchanged.
                bytes.AddRange(Encoding.UTF8.GetBytes(value(i)))
                i += 1
            End If
        End While
        ' Line breaks become "\n", which the Unescape that follows turns into CR LF.
        Return Encoding.UTF8.GetString(bytes.ToArray).Replace(vbCrLf, "\n").Replace(vbLf, "\n")
    End Function

#End Region

End Class
