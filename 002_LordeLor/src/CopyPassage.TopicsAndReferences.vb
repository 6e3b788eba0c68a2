Imports System.Data
Imports System.Data.OleDb
Imports System.Web.HttpUtility
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports System.Data.SQLite

Partial Public Class CopyPassage
    Inherits System.Windows.Forms.Form

#Region "Variables"

    Private print_nextchar As Integer

#End Region
    ''' <summary>
    ''' Stores the selected verses as one topic range, then restyles each selected verse as a
    ''' bullet. The selection must hold at least one verse, or sl(0) throws.
    ''' </summary>
    Private Sub SpecifyTopicFunction_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MIFunction As MenuItem = CType(sender, MenuItem)

        ' The menu item's Tag must hold the topic id in a form Convert.ToInt32 accepts.
        Dim TopicID As Integer = Convert.ToInt32(MIFunction.Tag)

        Dim sc, fsc, lsc As LordeLor.DataAccess.Scripture
        Dim FromParagraph As Integer

        Dim sl As ArrayList = GetSelectedVersesSC()
        fsc = sl(0)
        lsc = sl(sl.Count - 1)

        ' Book and chapter come only from the first verse, and the last verse supplies e_verse, so
        ' selecting 3:16 through 3:18 stores s_verse 16 and e_verse 18.
        dbh.Execute("insert into topicverses(topicid, bookid, chapter, s_verse, e_verse) values(" & _
                    TopicID & ", " & _
                    fsc.BookID & ", " & _
                    fsc.Chapter & ", " & _
                    fsc.Verse & ", " & _
                    lsc.Verse & ")")

        ' RTF paragraph numbering set to bullet level (\pnlvlblt) with \'B7 as the bullet text,
        ' and a first-line indent of -120 twips against a left indent of 120, which gives a
        ' hanging bullet.
        Dim RTFCode As String = "{\pntext\f1\'B7}{\*\pn\pnlvlblt\pnf1\pnindent0{\pntxtb\'B7}}\fi-120\li120"
        Dim UpdateString As String

        ' BeginUpdate stops repaints while each verse's RTF is replaced, and Invalidate then
        ' redraws the control once after EndUpdate.
        BibleText.BeginUpdate()
        For Each sc In sl
            ' DispText items are zero-based, hence Verse - 1. The line break is left out of the
            ' selection: Mono puts a paragraph mark set through SelectedRtf in the wrong place.
            BibleText.Select(DispText.GetBeginOfLineP(sc.Verse), DispText.Item(sc.Verse - 1).GetPlainFullScripture.Length)
            UpdateString = BibleText.SelectedRtf
            ' Adding 5 skips the five characters of "\pard", so the bullet codes join that
            ' paragraph's formatting. If "\pard" is missing, IndexOf gives -1 and the insert lands
            ' at index 4.
            FromParagraph = UpdateString.IndexOf("\pard") + 5
            UpdateString = UpdateString.Insert(FromParagraph, RTFCode)
            BibleText.SelectedRtf = UpdateString
        Next
        BibleText.EndUpdate()
        BibleText.Invalidate()
    End Sub

    ''' <summary>
    ''' Opens the cross-reference dialog modally for the shared database helper and the current
    ''' version, and reads nothing back from it.
    ''' </summary>
    Private Sub OtherTopicFunction_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dd As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)
        Dim oxr As New OtherXRef(dbh, dd)

        oxr.StartPosition = FormStartPosition.CenterParent

        oxr.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The selection is captured before the dialog opens. Only an OK result reopens dbh and gives
    ''' those verses the same bullet formatting as SpecifyTopicFunction_Click.
    ''' </summary>
    Private Sub LoadTopicsFunction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim dd As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)
        Dim lt As New ListTopics(dbh, dd)

        Dim sc As LordeLor.DataAccess.Scripture
        Dim FromParagraph As Integer
        Dim sl As ArrayList = GetSelectedVersesSC()

        lt.StartPosition = FormStartPosition.CenterParent

        If lt.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            dbh.ReOpen()
            Dim RTFCode As String = "{\pntext\f1\'B7}{\*\pn\pnlvlblt\pnf1\pnindent0{\pntxtb\'B7}}\fi-120\li120"
            Dim UpdateString As String

            BibleText.BeginUpdate()
            For Each sc In sl
                BibleText.Select(DispText.GetBeginOfLineP(sc.Verse), DispText.Item(sc.Verse - 1).GetPlainFullScripture.Length)
                UpdateString = BibleText.SelectedRtf
                FromParagraph = UpdateString.IndexOf("\pard") + 5
                UpdateString = UpdateString.Insert(FromParagraph, RTFCode)
                BibleText.SelectedRtf = UpdateString
            Next
            BibleText.EndUpdate()
            BibleText.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Takes the verse under the caret, opens the reference database in the converge folder when
    ''' convergence is on, and starts the study dialog on the active study's id with that verse's
    ''' full text filled in.
    ''' </summary>
    Private Sub MIActiveStudy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIActiveStudy.Click
        Dim sc As LordeLor.DataAccess.Scripture = DispText.GetItemFromChar(BibleText.SelectionStart)
        Dim rd As LordeLor.DataAccess.ReferenceDB

        If settings.EnableConvergence Then
            rd = New LordeLor.DataAccess.ReferenceDB(settings.ConvergeFolder)
        Else
            rd = New LordeLor.DataAccess.ReferenceDB
        End If

        Dim rs As New ReferenceStudy(rd.GetID(settings.ActiveStudy))

        rs.StartPosition = FormStartPosition.CenterParent
        rs.AddText = sc.GetFullScripture

        rs.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Reads the comments column of the first details row from the selected version's database. The
    ''' inner Finally closes the reader and the connection even when Read or Item throws, for
    ''' example on an empty table. The outer Catch then reports the error.
    ''' </summary>
    Private Sub ShowCopyright()
        Try
            Dim DD As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)
            Dim db As New SysDB(DD)
            Dim cright As New copyright
            Dim SQL As String
            Dim dr As OleDbDataReader
            Dim Info As String

            SQL = "select comments from details"
            dr = db.GetReader(SQL)
            Try
                dr.Read()
                Info = dr.Item("comments").ToString
            Finally
                dr.Close()
                db.CloseConnection()
            End Try

            cright.CopyrightText = Info
            cright.ShowDialog()
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "")
            ef.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Notes are RTF files named after FileName inside a Notes folder, under the current directory
    ''' or under the converge folder. On an exception the error form is shown and the function ends
    ''' without a Return, so the result is False.
    ''' </summary>
    Private Function HasNote(ByVal FileName As String) As Boolean
        Dim BasePath As String = ".\"
        If settings.EnableConvergence Then
            BasePath = settings.ConvergeFolder & "\"
        End If

        Try
            If System.IO.Directory.Exists(BasePath & "Notes") And System.IO.File.Exists(BasePath & "Notes\" & FileName & ".rtf") Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "")
            ef.ShowDialog()
        End Try
    End Function

    ''' <summary>
    ''' Trims spaces and asterisks from both ends of every version name, then wraps only the default
    ''' version's name in asterisks. For example, "* King James *" becomes "King James", and if it
    ''' is the default it goes back to "* King James *". Assigning the item back lets the list show
    ''' the changed text.
    ''' </summary>
    Private Sub ResetDefaultVersion()
        Dim t As String
        Dim dd As DataDetail

        Try
            For count As Integer = 0 To BibleVersion.Items.Count - 1
                dd = CType(BibleVersion.Items(count), DataDetail)
                t = dd.FullName.Trim(" *".ToCharArray)
                If dd.ShortName = settings.DefaultVersion Then
                    dd.FullName = "* " & t & " *"
                Else
                    dd.FullName = t
                End If
                BibleVersion.Items(count) = dd
            Next count

        Catch ex As Exception
            Dim ef As New ErrorForm(ex, "")
            ef.ShowDialog()
        End Try
    End Sub

    ''' <summary>
    ''' Posts a form field to the version service, expects a dotted major.minor.patch reply, and
    ''' compares it with the ABVersion resource. Any failure is caught and counts as not newer,
    ''' including a network error, a reply with fewer than three parts, or a non-numeric part. The
    ''' user is asked to download only when the reply is newer.
    ''' </summary>
    Friend Function IsVersionNewer() As Boolean
        Dim VerCheck As System.Net.WebClient = New System.Net.WebClient
        Dim ExtVer, CurVer As System.Array
        Dim ExtVerString As String
        Dim ExtVerOut As Byte()
        Dim ec As System.Text.ASCIIEncoding = New System.Text.ASCIIEncoding
        Dim params As Byte()
        Dim isnewer As Boolean = False

        Dim cvstr As String = My.Resources.ABVersion

        ExtVerString = ""

        Try
            ' The form-urlencoded content type lets the server read the posted bytes as the title
            ' field.
            VerCheck.Headers.Add("Content-type", "application/x-www-form-urlencoded")

            params = System.Text.Encoding.ASCII.GetBytes("title=LordeLor")

            ExtVerOut = VerCheck.UploadData("http://version.updates.example/software_version.asp", "POST", params)

            ExtVerString = ec.GetString(ExtVerOut)

            ExtVer = ExtVerString.Split(".")
            CurVer = cvstr.Split(".")

            ' Fields are compared in order of importance. Against a current version of 2.0.9, a
            ' reply of 2.1.0 has an equal major part and a higher minor part, so it counts as
            ' newer. A reply of 2.0.9 is not newer.
            If Convert.ToInt32(ExtVer(0)) > Convert.ToInt32(CurVer(0)) Then
                isnewer = True
            ElseIf ((Convert.ToInt32(ExtVer(0)) = Convert.ToInt32(CurVer(0))) And (Convert.ToInt32(ExtVer(1)) > Convert.ToInt32(CurVer(1)))) Then
                isnewer = True
            ElseIf ((Convert.ToInt32(ExtVer(0)) = Convert.ToInt32(CurVer(0))) And (Convert.ToInt32(ExtVer(1)) = Convert.ToInt32(CurVer(1))) And (Convert.ToInt32(ExtVer(2)) > Convert.ToInt32(CurVer(2)))) Then
                isnewer = True
            End If
        Catch ex As Exception
            isnewer = False
        End Try

        If isnewer Then
            If MessageBox.Show(Me, "There is a newer version of LordeLor available. Would you like to download it?", "Program Updates", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                System.Diagnostics.Process.Start("xdg-open", "http://www.updates.example/software/lordelor/")
            End If
        End If
        Return isnewer
    End Function

    ''' <summary>
    ''' Overload that returns the passage text rather than the book id.
    ''' </summary>
    Private Function GetCopyPassage(ByVal Reference As String) As String
        Return GetCopyPassage(Reference, True)
    End Function

    ''' <summary>
    ''' With ReturnText False, returns only the matched book's id. Otherwise returns the referenced
    ''' verses as rendered text. An empty reference, a book that does not match or a reference that
    ''' cannot be parsed gives an empty string.
    ''' </summary>
    Private Function GetCopyPassage(ByVal Reference As String, ByVal ReturnText As Boolean) As String
        Dim v1, v2 As String
        Dim a1, a2 As System.Array
        Dim m1, m2, c1, c2, bnid As String
        Dim bni, cc As Integer
        Dim DD As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)
        Dim db As New SysDB(DD)
        Dim SQL As String
        Dim dr As OleDbDataReader
        Dim rexp As New Regex("^[a-zA-Z]*$")
        Dim SectionIDList As String = ""

        If Reference = "" Then Return ""

        ' Punctuation is removed before splitting on spaces, so "John 3:16." becomes the tokens
        ' "John" and "3:16".
        Dim tRef As String = Reference.Replace(".", "").Replace(";", "").Replace("?", "").Replace("'", "").Replace("""", "").Replace(",", "")

        Try

            a2 = tRef.Split(" ")

            ' A leading 1, 2 or 3 token plus the next token form the book, as in "1 John 3:16-18",
            ' which gives "1 John" and "3:16-18". Otherwise tokens made only of letters join the
            ' book name, as in "Song of Solomon 2:4", and every other token is joined into the
            ' chapter and verse text.
            If a2(0) = "1" Or a2(0) = "2" Or a2(0) = "3" Then
                v2 = a2(0) & " " & a2(1)
                c2 = ""

                If a2.GetLength(0) > 2 Then
                    For cc = 2 To UBound(a2)
                        c2 = c2 + a2(cc)
                    Next cc
                End If
            Else
                v2 = a2(0)
                c2 = ""
                If a2.GetLength(0) > 1 Then
                    For cc = 1 To UBound(a2)
                        If rexp.IsMatch(a2(cc)) Then
                            v2 = v2 & " " & a2(cc)
                        Else
                            c2 = c2 & a2(cc)
                        End If
                    Next cc
                End If
            End If

            v2 = v2.Replace(".", "")
            ' A reference with no chapter or verse means chapter 1, verse 1.
            If c2 = "" Then c2 = "1:1"

            ' m holds chapters and c holds verses. "3:16-18" gives m1=3 and c1=16, and because
            ' "18" has no colon the end stays in chapter 3 with verse 18. "3:16-4:2" ends at m2=4,
            ' c2=2.
            If c2.IndexOf("-") >= 0 Then 'This is a range influence request
                a1 = c2.Split("- ".ToCharArray)
                v1 = a1(0)
                m2 = a1(1)
                a1 = v1.Split(" :".ToCharArray)
                m1 = a1(0)
                c1 = a1(1)
                a1 = m2.Split(" :".ToCharArray)
                If UBound(a1) > 0 Then 'This handles the new chapter-chapter reference type
                    m2 = a1(0)
                    c2 = a1(1)
                Else 'This handles the same chapter-chapter reference type
                    m2 = m1
                    c2 = a1(0)
                End If
            Else
                ' A chapter given alone, such as "3", selects only 3:1. "3:16" selects that single
                ' verse.
                a1 = c2.Split(": ".ToCharArray)
                If a1.GetLength(0) = 1 Then
                    m1 = a1(0)
                    c1 = "1"
                    m2 = a1(0)
                    c2 = "1"
                Else
                    m1 = a1(0)
                    c1 = a1(1)
                    m2 = a1(0)
                    c2 = a1(1)
                End If
            End If

            ' Turns a typed "1John" into "1 John", the same form the first-token branch produces.
            If v2.StartsWith("1") Or v2.StartsWith("2") Or v2.StartsWith("3") Then
                If v2.Substring(1, 1) <> " " Then
                    v2 = v2.Insert(1, " ")
                End If
            End If

            ' Prefix match on the book name. Only the first row read is used, so "song" picks the
            ' first book whose name starts with it.
            SQL = "select [id], [book], [abbrev], [chapters] from [books] where [book] like '" & v2 & "%'"

            dr = db.GetReader(SQL)
            If dr.Read Then
                bnid = dr.Item("id").ToString
                If AbbrBookNames.Checked = True Then
                    v2 = CType(dr.Item("abbrev"), String)
                Else
                    v2 = CType(dr.Item("book"), String)
                End If
                bni = Convert.ToInt32(dr.Item("chapters"))
                dr.Close()

                If ReturnText = False Then
                    db.CloseConnection()
                    Return bnid
                End If

                ' Chapters past the book's chapter count are clamped to its last chapter. Verse
                ' numbers over 255 reset to 1.
                If Convert.ToInt32(m1) > bni Then
                    m1 = bni.ToString
                End If
                If Convert.ToInt32(m2) > bni Then
                    m2 = bni.ToString
                End If

                If Convert.ToInt32(c1) > 255 Then
                    c1 = "1"
                End If
                If Convert.ToInt32(c2) > 255 Then
                    c2 = "1"
                End If

                ' Selects every verse from (m1, c1) through (m2, c2) inclusive, compared as
                ' chapter first and then verse, in reading order.
                SQL = "select [id] from [bible] where [book id] = " & bnid & _
                    " and ([chapter] > " & m1 & " or ([chapter] = " & m1 & " and [verse] >= " & c1 & _
                    ")) and ([chapter] < " & m2 & " or ([chapter] = " & m2 & " and [verse] <= " & c2 & _
                    ")) order by [book id], [chapter], [verse]"
                dr = db.GetReader(SQL)
                SectionIDList = ""
                ' hlrange is cleared and refilled with the matched ids, and LoadBibleText renders
                ' those ids into tmpBibleText.
                hlrange.Clear()
                Do While dr.Read
                    SectionIDList = SectionIDList & "," & dr.Item("id").ToString
                    hlrange.Add(dr.Item("id"))
                Loop
                ' Drops the leading comma. When no verse matched, the list is empty, Substring(1)
                ' throws, and the Catch below handles it.
                SectionIDList = SectionIDList.Substring(1)
                LoadBibleText(hlrange, tmpBibleText)
                db.CloseConnection()
                Return tmpBibleText.Text.Trim & m_vbCrLf
            Else
                db.CloseConnection()
                Return ""
            End If

        Catch ex As Exception
            ' Any failure to split or convert the reference ends up here. The connection is
            ' closed, a hint is shown, focus returns to the search box and the result is empty.
            db.CloseConnection()
            MessageBox.Show("Sorry, but I couldn't understand the scripture reference you entered. Please try again." & vbNewLine & vbNewLine & _
                            "You can abbreviate book names, like ""song"" for ""Song of Solomon"" or ""Song of Songs"".", _
                            "LordeLor™", MessageBoxButtons.OK, MessageBoxIcon.Information)
            SearchBox.Focus()
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' GetRSSFeed fills the alert form's text and returns a code. -1 reports a connection failure,
    ''' 0 disposes the unused form and 1 shows it modally. alertmenu is reset to False afterwards
    ''' whatever the code.
    ''' </summary>
    Private Sub DoAlertWindow()
        Dim AD As New ActionAlert

        AD.StartPosition = FormStartPosition.CenterParent

        Select Case GetRSSFeed(AD.AlertText)
            Case -1
                MessageBox.Show("Could not connect to the server. Please check your internet connection", "LordeLor™", _
                MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Case 0
                AD.Dispose()
            Case 1
                AD.ShowDialog(Me)
        End Select
        alertmenu = False
    End Sub
End Class
