' Handles the right-click menu of the Bible text box on the CopyPassage form, together with the
' twin and File menu items that share its handlers. The BibleContext Popup handler runs before any
' item is clicked. It rebuilds the compare, copy-from, topic and audio submenus, shows or hides
' fixed items by index, and may collapse BibleText's selection to the click point, so each click
' handler then acts on that selection. Owner-drawn swatch items paint their colors and pass a
' color name to Highlighter. Print handlers stage text in the hidden tmpBibleText before printing
' PrintSpecial, copy handlers retry the clipboard, and the default-topic handler writes a topic
' row through dbh and restyles the selected verses as bullets.
Imports System.IO
Imports System.Drawing.Printing

Partial Public Class CopyPassage
    Inherits System.Windows.Forms.Form

    'used to make a private dbh so not to conflict with parent form

    'internal pointer to the Bible text

        Private Sub HLMenuDefault_MeasureItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles HLMenuDefault.MeasureItem, HLMenuDefault1.MeasureItem

            ' Every swatch item is measured 60 wide; this default one is 16 high, while the others
            ' are 18.
            e.ItemHeight = 16
            e.ItemWidth = 60

        End Sub

        ''' <summary>
        ''' Paints the default swatch in whatever color settings.DefaultHighlight holds, inset one
        ''' pixel inside the item's bounds, and outlines it in black; any drawing error is shown in
        ''' ErrorForm instead of escaping the paint event.
        ''' </summary>
        Private Sub HLMenuDefault_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles HLMenuDefault.DrawItem, HLMenuDefault1.DrawItem

            Try
                Using b As New SolidBrush(settings.DefaultHighlight)
                    e.Graphics.FillRectangle(b, e.Bounds.Left + 1, e.Bounds.Top + 1, e.Bounds.Width - 2, e.Bounds.Height - 2)
                End Using

                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(e.Bounds.Left + 1, e.Bounds.Top + 1, e.Bounds.Width - 2, e.Bounds.Height - 2))
            Catch ex As Exception
                Dim EForm As New ErrorForm(ex, "")
                EForm.ShowDialog()
            End Try

        End Sub

        Private Sub HLMenuYellow_MeasureItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles HLMenuYellow.MeasureItem, HLMenuYellow1.MeasureItem

            e.ItemHeight = 18
            e.ItemWidth = 60

        End Sub

        ''' <summary>
        ''' Unlike the default swatch, the colored swatches draw at fixed coordinates rather than
        ''' from e.Bounds: each is 68x14 from x=1, and the top edge steps by 17 per item (yellow 1,
        ''' green 18, pink 35, blue 52, tan 69, "(None)" 86), so each one lands in its own row of
        ''' the stacked menu.
        ''' </summary>
        Private Sub HLMenuYellow_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles HLMenuYellow.DrawItem, HLMenuYellow1.DrawItem

            Try
                Using b As New SolidBrush(Color.FromArgb(255, 255, 0))
                    e.Graphics.FillRectangle(b, 1.0F, 1.0F, 68.0F, 14.0F)
                End Using

                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(1, 1, 68, 14))
            Catch ex As Exception
                Dim EForm As New ErrorForm(ex, "")
                EForm.ShowDialog()
            End Try

        End Sub

        Private Sub HLMenuGreen_MeasureItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles HLMenuGreen.MeasureItem, HLMenuGreen1.MeasureItem

            e.ItemHeight = 18
            e.ItemWidth = 60

        End Sub

        ''' <summary>
        ''' Same pattern as the yellow swatch, one row lower at y=18.
        ''' </summary>
        Private Sub HLMenuGreen_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles HLMenuGreen.DrawItem, HLMenuGreen1.DrawItem

            Try
                Using b As New SolidBrush(Color.FromArgb(204, 255, 153))
                    e.Graphics.FillRectangle(b, 1.0F, 18.0F, 68.0F, 14.0F)
                End Using

                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(1, 18, 68, 14))
            Catch ex As Exception
                Dim EForm As New ErrorForm(ex, "")
                EForm.ShowDialog()
            End Try

        End Sub

        Private Sub HLMenuPink_MeasureItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles HLMenuPink.MeasureItem, HLMenuPink1.MeasureItem

            e.ItemHeight = 18
            e.ItemWidth = 60

        End Sub

        Private Sub HLMenuPink_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles HLMenuPink.DrawItem, HLMenuPink1.DrawItem

            Try
                Using b As New SolidBrush(Color.FromArgb(255, 189, 227))
                    e.Graphics.FillRectangle(b, 1.0F, 35.0F, 68.0F, 14.0F)
                End Using

                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(1, 35, 68, 14))
            Catch ex As Exception
                Dim EForm As New ErrorForm(ex, "")
                EForm.ShowDialog()
            End Try

        End Sub

        Private Sub HLMenuBlue_MeasureItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles HLMenuBlue.MeasureItem, HLMenuBlue1.MeasureItem

            e.ItemHeight = 18
            e.ItemWidth = 60

        End Sub

        Private Sub HLMenuBlue_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles HLMenuBlue.DrawItem, HLMenuBlue1.DrawItem

            Try

                ' The yellow, green, pink and blue fill values here also appear in the RTF color
                ' table that MenuItemPrintSel_Click builds.
                Using b As New SolidBrush(Color.FromArgb(203, 255, 255))
                    e.Graphics.FillRectangle(b, 1.0F, 52.0F, 68.0F, 14.0F)
                End Using
                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(1, 52, 68, 14))
            Catch ex As Exception
                Dim EForm As New ErrorForm(ex, "")
                EForm.ShowDialog()
            End Try

        End Sub

        Private Sub HLMenuTan_MeasureItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles HLMenuTan.MeasureItem, HLMenuTan1.MeasureItem

            e.ItemHeight = 18
            e.ItemWidth = 60

        End Sub

        Private Sub HLMenuTan_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles HLMenuTan.DrawItem, HLMenuTan1.DrawItem

            Try
                Using b As New SolidBrush(Color.FromArgb(238, 232, 170))
                    e.Graphics.FillRectangle(b, 1.0F, 69.0F, 68.0F, 14.0F)
                End Using
                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(1, 69, 68, 14))
            Catch ex As Exception
                Dim EForm As New ErrorForm(ex, "")
                EForm.ShowDialog()
            End Try

        End Sub

        Private Sub HLMenuNone_MeasureItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles HLMenuNone.MeasureItem, HLMenuNone1.MeasureItem

            e.ItemHeight = 18
            e.ItemWidth = 60

        End Sub

        ''' <summary>
        ''' The "(None)" entry draws text in the form's font instead of a color block, in the row at
        ''' y=86.
        ''' </summary>
        Private Sub HLMenuNone_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles HLMenuNone.DrawItem, HLMenuNone1.DrawItem

            Try
                e.Graphics.DrawString("(None)", Me.Font, Brushes.Black, New RectangleF(1.0F, 86.0F, 68.0F, 14.0F))
            Catch ex As Exception
                Dim EForm As New ErrorForm(ex, "")
                EForm.ShowDialog()
            End Try

        End Sub

        ''' <summary>
        ''' Each swatch item and its "1" twin share one Click handler that passes a color name
        ''' string to Highlighter, so both copies of the menu act the same.
        ''' </summary>
        Private Sub HLMenuYellow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HLMenuYellow.Click, HLMenuYellow1.Click
            Highlighter("Yellow")
        End Sub

        Private Sub HLMenuGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HLMenuGreen.Click, HLMenuGreen1.Click
            Highlighter("Green")
        End Sub

        Private Sub HLMenuPink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HLMenuPink.Click, HLMenuPink1.Click
            Highlighter("Pink")
        End Sub

        Private Sub HLMenuBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HLMenuBlue.Click, HLMenuBlue1.Click
            Highlighter("Blue")
        End Sub

        Private Sub HLMenuTan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HLMenuTan.Click, HLMenuTan1.Click
            Highlighter("Tan")
        End Sub

        Private Sub HLMenuNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HLMenuNone.Click, HLMenuNone1.Click
            ' "None" is passed like any color name; its effect is decided inside Highlighter.
            Highlighter("None")

        End Sub


    ''' <summary>
    ''' Opens the note form with the title "Notes" and an empty second argument.
    ''' </summary>
    Private Sub MenuItemNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemNotes.Click

        ShowNoteForm("Notes", "")

    End Sub

    Private Sub MenuItemPrintVerse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemPrintVerse.Click, MenuItemFilePrintVerse.Click
        Try
            'create a copy of the text at a temp textbox and add all the selected text
            LoadBibleText(GetSelectedVerses, tmpBibleText)

            ' The staging copy holds the whole selected verses from GetSelectedVerses, not just
            ' the selected characters; forcing black on white over all of it drops highlight and
            ' reference colors from the printout.
            tmpBibleText.SelectAll()

            tmpBibleText.SelectionColor = Color.Black
            tmpBibleText.SelectionBackColor = Color.White
            ' Collapses the selection to the start once the colors are applied.
            tmpBibleText.Select(0, 0)

            PrintSpecial.DocumentName = "LordeLor Verse Selection"

            ' Printing happens only when the dialog returns OK; both print commands share
            ' PrintSpecial and tmpBibleText, and only the DocumentName differs.
            PrintDlg.Document = PrintSpecial

            If PrintDlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                PrintSpecial.Print()
            End If

        Catch ex As Exception
            Dim EForm As New ErrorForm(ex, "")
            EForm.ShowDialog()
        End Try
    End Sub

    Private Sub MenuItemPrintSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemPrintSel.Click, MenuItemPrintSel1.Click, MenuItemFilePrintSel.Click

        Try
            Dim strColors As String
            ' Builds one RTF color entry from the reference color, e.g. R=0, G=0, B=255 gives
            ' "\red0\green0\blue255;".
            strColors = "\red" & settings.ReferenceColor.R.ToString & "\green" & settings.ReferenceColor.G.ToString & "\blue" & settings.ReferenceColor.B.ToString & ";"
            ' The color table opens with ";", so entry 0 is the auto color. The reference color
            ' becomes \cf1 and black \cf2, followed by 0,128,0, white, the yellow, green, pink and
            ' blue swatch colors, and black again. Only Tahoma is declared, as \f0.
            Dim RtfText As String = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fnil\fcharset0 Tahoma;}}" & _
            "{\colortbl ;" & strColors & "\red0\green0\blue0;\red0\green128\blue0;" & _
            "\red255\green255\blue255;\red255\green255\blue0;\red204\green255\blue153;\red255\green189\blue227;" & _
            "\red203\green255\blue255;\red0\green0\blue0;}" & m_vbCrLf

            ' Splices the selected RTF into this header. A run that opens with the reference
            ' color, highlight 2 and bold becomes "\cf2\b" (black bold under this table), and
            ' "\highlight0\b0" is cut to "\b0". The text changes only where those exact runs
            ' occur.
            RtfText += BibleText.SelectedRtf.Replace("\viewkind4\uc1\pard\cf1\highlight2\lang1033\b\f0\fs20", "\cf2\b").Replace("\highlight0\b0", "\b0") & m_vbCrLf
            ' Closes the last paragraph and the outer RTF group opened in the header.
            RtfText += "\par}"

            ' Clearing first makes the staging box hold only this selection when its Rtf is
            ' assigned.
            tmpBibleText.Clear()
            tmpBibleText.Rtf = RtfText

            PrintSpecial.DocumentName = "LordeLor Selection"

            PrintDlg.Document = PrintSpecial

            If PrintDlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                PrintSpecial.Print()
            End If
        Catch ex As Exception
            Dim EForm As New ErrorForm(ex, "")
            EForm.ShowDialog()
        End Try

    End Sub

    Private Sub MenuItemCopySel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemCopySel.Click

        Try

            ' With an empty selection the user is told, and the method returns before touching the
            ' clipboard.
            If BibleText.SelectionLength <= 0 Then
                MessageBox.Show("Nothing is selected!", "LordeLor™", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If

            Dim I As Integer = 0

            ' Another process can hold the clipboard, so setting it is tried up to 10 times. Each
            ' exception only bumps the counter, and after 10 failures the method ends without any
            ' message.
            While I < 10

                Try
                    ' Clears the clipboard with an empty DataObject, then sets the text with
                    ' copy=True so it stays after the program exits. Line-feed breaks in the box's
                    ' text become CR LF.
                    Clipboard.SetDataObject(New DataObject)
                    Clipboard.SetDataObject(BibleText.SelectedText.Replace(vbLf, vbCrLf), True)
                    Exit While
                Catch ex1 As Exception
                    I = I + 1
                End Try

            End While

        Catch ex As Exception
            Dim EForm As New ErrorForm(ex, "")
            EForm.ShowDialog()
        End Try

    End Sub

    Private Sub MenuItemCopyVerse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemCopyVerse.Click


        'this gets passage as written in the box
        Try
            ' GetCopyPassage builds the text from the passage typed in CopyBox; an empty result
            ' means nothing is copied and no message is shown.
            Dim CopyText As String = GetCopyPassage(CopyBox.Text)

            If CopyText <> "" Then
                'rebuild the copy passage and trim any unwanted whitespace from the edges and put in the clipboard
                Dim I As Integer = 0
                ' Same ten-try clipboard loop as MenuItemCopySel_Click, applied to the trimmed
                ' passage.
                While I < 10
                    Try
                        Clipboard.SetDataObject(New DataObject)
                        Clipboard.SetDataObject(CopyText.Trim.Replace(vbLf, vbCrLf), True)
                        Exit While
                    Catch ex1 As Exception
                        I += 1
                    End Try
                End While

            End If
        Catch ex As Exception
            Dim EForm As New ErrorForm(ex, "")
            EForm.ShowDialog()
        End Try

    End Sub


    Private Sub MIAddBookmark_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIAddBookmark.Click

        Try
            ' Takes the reference of the character at the selection start, so a multi-verse
            ' selection bookmarks its first verse. LoadBMMenu then rebuilds the bookmark menu so
            ' the new entry appears.
            CurrentBM.Add(DispText.GetReferenceFromChar(Me.BibleText.SelectionStart))

            LoadBMMenu()
        Catch ex As Exception
            Dim EForm As New ErrorForm(ex, "")
            EForm.ShowDialog()
        End Try

    End Sub

    ''' <summary>
    ''' Runs each time the menu opens and reshapes it to the current selection, installed version
    ''' files, settings and topics, so the item states seen by the click handlers always come from
    ''' this latest run.
    ''' </summary>
    Private Sub BibleContext_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BibleContext.Popup
        ' strErrNo records the last step reached and is handed to ErrorForm, so an error report
        ' shows which stage of the popup failed.
        Dim strErrNo As String = ""
        Try

            strErrNo = "BibleContext_Popup(): 1"

            Dim selDD As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)

            Dim mouseCharIndex As Integer

            ' Version files are found as *.adb in the current directory (".\"), so the list
            ' depends on the process working directory. db is used only to read each file's volume
            ' name.
            Dim AppDir As DirectoryInfo = New DirectoryInfo(".\")
            Dim files() As FileInfo = AppDir.GetFiles("*.adb")
            Dim db As SysDB = New SysDB
            Dim CompareMenu, TopicMenu As MenuItem
            ' Items are looked up by position: index 7 serves as CompareMenu and 18 as TopicMenu,
            ' and indexes 0, 1 and 17 are toggled below, so reordering BibleContext's items
            ' changes which items these lines touch.
            CompareMenu = Me.BibleContext.MenuItems.Item(7)
            TopicMenu = Me.BibleContext.MenuItems.Item(18)
            Dim strTopics As String


            ' The character under the mouse, in BibleText client coordinates, decides below
            ' whether the current selection is kept.
            mouseCharIndex = Me.BibleText.GetCharIndexFromPosition(Me.BibleText.PointToClient(MousePosition))
            strTopics = dbh.GetDefaultTopic()

            strErrNo = "BibleContext_Popup(): 2"

            ' Every dynamic list is emptied first so repeated openings don't stack duplicate
            ' entries.
            BibleList.Clear()
            CompareMenu.MenuItems.Clear()
            TopicMenu.MenuItems.Clear()
            MenuItem36.MenuItems.Clear()

            For Each file As FileInfo In files
                ' The short name is the file name up to its first dot, upper-cased: "abc.adb"
                ' gives "ABC", which is compared with the selected version's ShortName.
                Dim strVer As String = file.Name.Substring(0, file.Name.IndexOf("."))
                Dim bd As DataDetail = New DataDetail(strVer.ToUpper(), db.GetVolumeName(file.Name), file.Name)
                BibleList.Add(bd)

                'reads all the available versions for comparison (except the one currently being read)
                If Not strVer.ToUpper = selDD.ShortName Then
                    ' Every version file goes into BibleList, but only versions other than the one
                    ' selected in BibleVersion get compare and MenuItem36 entries, so the current
                    ' version is never offered against itself.
                    CompareMenu.MenuItems.Add(bd.FullName, AddressOf CompareFunction_Click)
                    MenuItem36.MenuItems.Add(bd.FullName, AddressOf CopyFromFunction_Click)
                End If
            Next

            strErrNo = "BibleContext_Popup(): 3"

            ' Compare is disabled when no version other than the one being read exists, and
            ' enabled again when one does.
            Me.BibleContext.MenuItems.Item(7).Enabled = CompareMenu.MenuItems.Count <> 0

            strErrNo = "BibleContext_Popup(): 5"

            'if the cursor is NOT in the selection, set a selection of 0 (deselects all texts)
            If Not (mouseCharIndex >= Me.BibleText.SelectionStart And mouseCharIndex < (Me.BibleText.SelectionStart + Me.BibleText.SelectionLength)) Then
                ' Right-clicking outside the selection collapses it to the click point. For
                ' example, with start 100 and length 20 (characters 100–119), a click at 120
                ' collapses the selection to 120, while a click at 110 keeps it.
                Me.BibleText.Select(mouseCharIndex, 0)
            End If


            ' The active study item shows only when settings.ActiveStudy is non-empty.
            If settings.ActiveStudy = "" Then
                Me.MIActiveStudy.Enabled = False
                Me.MIActiveStudy.Visible = False
            Else
                Me.MIActiveStudy.Enabled = True
                Me.MIActiveStudy.Visible = True
            End If

            strErrNo = "BibleContext_Popup(): 6"

            'can only highlight if highlight color is available
            If settings.DefaultHighlight.ToArgb <> 0 And Me.BibleText.SelectionLength > 0 Then
                ' Items 0 and 1 need both a default highlight whose ARGB value is non-zero and a
                ' non-empty selection; otherwise they are hidden and disabled.
                Me.BibleContext.MenuItems.Item(0).Visible = True
                Me.BibleContext.MenuItems.Item(1).Visible = True

                Me.BibleContext.MenuItems.Item(0).Enabled = True
                Me.BibleContext.MenuItems.Item(1).Enabled = True
            Else
                Me.BibleContext.MenuItems.Item(0).Visible = False
                Me.BibleContext.MenuItems.Item(1).Visible = False

                Me.BibleContext.MenuItems.Item(0).Enabled = False
                Me.BibleContext.MenuItems.Item(1).Enabled = False
            End If

            'set the default link
            If Not strTopics = "" Then
                ' Item 17 appears only when dbh returned a non-empty default topic.
                Me.BibleContext.MenuItems.Item(17).Visible = True
                Me.BibleContext.MenuItems.Item(17).Enabled = True
            Else
                Me.BibleContext.MenuItems.Item(17).Visible = False
                Me.BibleContext.MenuItems.Item(17).Enabled = False
            End If


            strErrNo = "BibleContext_Popup(): 7"

            'Check to see if the commentary can be selected (i.e. tod file exists in bin folder and selection is in the book of Psalms)
            Dim strInfo As ArrayList = GetSelectedVersesSC()
            ' Only the first selected scripture is checked, so the commentary item needs
            ' ".\tod.cdb" in the working directory and a selection that starts in a book named
            ' exactly "Psalm".
            Dim strInfoSC As LordeLor.DataAccess.Scripture = CType(strInfo.Item(0), LordeLor.DataAccess.Scripture)

            If File.Exists(".\tod.cdb") And strInfoSC.BookName = "Psalm" Then
                Me.MICommentaries.Enabled = True
                Me.MICommentaries.Visible = True
            Else
                Me.MICommentaries.Enabled = False
                Me.MICommentaries.Visible = False
            End If

            strErrNo = "BibleContext_Popup(): 8"

            Dim SingleTopic As String


            Dim strTopicList As String = dbh.GetTopicList()

            ' The topic list is one string of "|"-separated records, each "id^name". For example,
            ' "3^Faith|7^Hope" adds "Faith" (Tag "3") and "Hope" (Tag "7"). Empty records and
            ' records with an empty name are skipped, and at most 10 items are added.
            Dim AllTopics() As String = strTopicList.Split(New Char() {"|"c})
            Dim I As Integer
            Dim strResult() As String
            Dim xMenu As MenuItem

            I = 0
            For Each SingleTopic In AllTopics
                If SingleTopic <> "" Then
                    strResult = SingleTopic.Split(New Char() {"^"c})
                    If strResult(1) <> "" And I < 10 Then
                        I = I + 1
                        xMenu = New MenuItem(strResult(1), AddressOf SpecifyTopicFunction_Click)
                        xMenu.Tag = strResult(0)
                        TopicMenu.MenuItems.Add(xMenu)
                    End If
                End If
            Next

            ' The separator is added only when at least one topic was listed; "More..." is always
            ' the last entry.
            If I > 0 Then
                TopicMenu.MenuItems.Add("-")
            End If
            TopicMenu.MenuItems.Add("More...", AddressOf LoadTopicsFunction_Click)

            strErrNo = "BibleContext_Popup(): 10"

            'done with the db now so close the connection
            db.CloseConnection()

            strErrNo = "BibleContext_Popup(): 11"

            ' MenuItem45 is shown when the gadget folder exists in either place checked: under the
            ' user profile's local app data or under Program Files.
            Dim gadgetPath As String = Environment.GetEnvironmentVariable("UserProfile") & "\AppData\Local\Microsoft\Windows Sidebar\Gadgets\AB VerseView.gadget"
            Dim gadgetPath2 As String = My.Computer.FileSystem.SpecialDirectories.ProgramFiles & "\Windows Sidebar\Gadgets\AB VerseView.gadget"

            'is gadget installed
            If Directory.Exists(gadgetPath) Or Directory.Exists(gadgetPath2) Then
                MenuItem45.Visible = True
                MenuItem45.Enabled = True
            Else
                MenuItem45.Visible = False
                MenuItem45.Enabled = False
            End If

            strErrNo = "BibleContext_Popup(): 12"

            ' MenuItem20's children are rebuilt on each popup, and its three audio entries are
            ' added only when settings.Audio1Enabled is True.
            Me.MenuItem20.MenuItems.Clear()


            If settings.Audio1Enabled = True Then
                Me.MenuItem20.Enabled = True
                Me.MenuItem20.Visible = True
                Me.MenuItem20.MenuItems.Add(New MenuItem("Listen now", AddressOf Audio_ListenNow))
                Me.MenuItem20.MenuItems.Add(New MenuItem("Audiomark and listen now", AddressOf Audio_MarkListen))
                Me.MenuItem20.MenuItems.Add(New MenuItem("Audiomark only", AddressOf Audio_MarkOnly))
            Else
                Me.MenuItem20.Enabled = False
                Me.MenuItem20.Visible = False
            End If

            ' The lines at the selection's start and end choose the print items. A selection
            ' spanning lines shows verse printing, and an empty one shows neither. A one-line
            ' selection shows selection printing when it is no longer than that line's verse text,
            ' otherwise verse printing. E.g. 50 selected characters in a 120-character verse shows
            ' MenuItemPrintSel. MenuItem11 shows whenever the selection is non-empty.
            Dim BeginLine As Integer = DispText.GetLineFromCharP(Me.BibleText.SelectionStart)
            Dim EndLine As Integer = DispText.GetLineFromCharP(Me.BibleText.SelectionStart + Me.BibleText.SelectionLength)

            If EndLine > BeginLine Then
                Me.MenuItem11.Enabled = True
                Me.MenuItem11.Visible = True
                Me.MenuItemPrintVerse.Enabled = True
                Me.MenuItemPrintVerse.Visible = True
                Me.MenuItemPrintSel.Enabled = False
                Me.MenuItemPrintSel.Visible = False
            Else
                If Me.BibleText.SelectionLength = 0 Then
                    Me.MenuItemPrintVerse.Enabled = False
                    Me.MenuItemPrintVerse.Visible = False
                    Me.MenuItemPrintSel.Enabled = False
                    Me.MenuItemPrintSel.Visible = False
                    Me.MenuItem11.Enabled = False
                    Me.MenuItem11.Visible = False
                Else
                    'if the selection length is less that the verse length, then only select text
                    If DispText.GetScriptureFromLine(BeginLine).GetPlainFullScripture.Length >= Me.BibleText.SelectionLength Then
                        Me.MenuItem11.Enabled = True
                        Me.MenuItem11.Visible = True
                        Me.MenuItemPrintVerse.Enabled = False
                        Me.MenuItemPrintVerse.Visible = False
                        Me.MenuItemPrintSel.Enabled = True
                        Me.MenuItemPrintSel.Visible = True

                    Else
                        Me.MenuItem11.Enabled = True
                        Me.MenuItem11.Visible = True
                        Me.MenuItemPrintVerse.Enabled = True
                        Me.MenuItemPrintVerse.Visible = True
                        Me.MenuItemPrintSel.Enabled = False
                        Me.MenuItemPrintSel.Visible = False
                    End If
                End If
            End If
        Catch ex As Exception
            ' ErrorForm receives strErrNo, the last step marker reached before the failure.
            Dim EForm As New ErrorForm(ex, strErrNo)
            EForm.ShowDialog()
        End Try

    End Sub

    ''' <summary>
    ''' Appends the CopyBox passage to the first visible notes form, checked in the order
    ''' m_notesformSC, m_notesformJN, m_notesformGN; when none is visible, nothing happens.
    ''' </summary>
    Private Sub Notes_CopyToNotes(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miAddToNotes.Click

        Dim mi As MenuItem = CType(sender, MenuItem)

        Dim NotesForm As Notes = Nothing

        If NotesForm Is Nothing And Not m_notesformSC Is Nothing AndAlso m_notesformSC.Visible Then
            NotesForm = m_notesformSC
        End If

        If NotesForm Is Nothing And Not m_notesformJN Is Nothing AndAlso m_notesformJN.Visible Then
            NotesForm = m_notesformJN
        End If

        If NotesForm Is Nothing And Not m_notesformGN Is Nothing AndAlso m_notesformGN.Visible Then
            NotesForm = m_notesformGN
        End If

        If Not NotesForm Is Nothing Then
            ' The passage goes on a new line after the existing text, so earlier notes are kept.
            NotesForm.NotesText.Text += vbCrLf & GetCopyPassage(Me.CopyBox.Text)
        End If

    End Sub

    'perform the actions for audio
    Private Sub Audio_ListenNow(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Audio starts from the scripture at the selection start.
        RunAudio(DispText.GetScriptureFromCharP(BibleText.SelectionStart))
    End Sub

    Private Sub Audio_MarkListen(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim sc As LordeLor.DataAccess.Scripture = DispText.GetScriptureFromCharP(BibleText.SelectionStart)
        ' The mark always points at verse 1 of the chapter: a selection in John chapter 3 stores
        ' "John 3:1".
        settings.AudioMark = sc.BookName & " " & sc.Chapter & ":1"

        ' MenuItem37 and MenuItem38 are enabled once a mark exists.
        Me.MenuItem37.Enabled = True
        Me.MenuItem38.Enabled = True

        RunAudio(DispText.GetScriptureFromCharP(BibleText.SelectionStart))
    End Sub

    Private Sub Audio_MarkOnly(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Stores the same chapter-start mark as Audio_MarkListen but starts no playback.
        Dim sc As LordeLor.DataAccess.Scripture = DispText.GetScriptureFromCharP(BibleText.SelectionStart)
        settings.AudioMark = sc.BookName & " " & sc.Chapter & ":1"
        Me.MenuItem37.Enabled = True
        Me.MenuItem38.Enabled = True

    End Sub

    Private Sub ViewTopicFunction_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' The clicked item's text is passed as the topic to a modal PersonalXRef dialog for the
        ' selected version, centered on this form.
        Dim ChosenMenu As MenuItem = CType(sender, MenuItem)
        Dim selDD As DataDetail = CType(BibleVersion.SelectedItem, DataDetail)
        Dim RXForm As PersonalXRef = New PersonalXRef(dbh, selDD, ChosenMenu.Text)
        RXForm.StartPosition = FormStartPosition.CenterParent
        RXForm.ShowDialog(Me)

    End Sub


    'this will check the settings file and get the linked topic ID
    Private Sub DefaultTopicFunction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem61.Click

        Dim strFormat As String
        Dim startSC, endSC As LordeLor.DataAccess.Scripture

        Dim TopicID As Integer = dbh.GetDefaultTopicID()

        'get the start and ending scripture of all the verses selected
        Dim strInfo As ArrayList = GetSelectedVersesSC()

        ' The first and last selected scriptures bound the stored range. Book and chapter come
        ' from the start only, so the row records start verse to end verse within the start
        ' chapter.
        startSC = CType(strInfo.Item(0), LordeLor.DataAccess.Scripture)
        endSC = CType(strInfo.Item(strInfo.Count - 1), LordeLor.DataAccess.Scripture)

        ' One topicverses row is written for the whole selection before any display change.
        dbh.Execute("insert into topicverses(topicid, bookid, chapter, s_verse, e_verse) values(" & TopicID & ", " & startSC.BookID & ", " & startSC.Chapter & ", " & startSC.Verse & ", " & endSC.Verse & ")")

        ' An RTF bullet paragraph group (\pnlvlblt, with its bullet text) plus \fi-120\li120, a
        ' hanging indent of 120 twips, so each verse displays as a bulleted paragraph.
        strFormat = "{\pntext\f1\'B7}{\*\pn\pnlvlblt\pnf1\pnindent0{\pntxtb\'B7}}\fi-120\li120"

        Dim Ending As Integer
        Dim SC As LordeLor.DataAccess.Scripture
        Dim RtfSpot As String

        ' The per-verse edits sit between BeginUpdate and EndUpdate, and Invalidate afterwards
        ' forces the repaint.
        Me.BibleText.BeginUpdate()

        ' Each verse is reselected by its number: the line start comes from GetBeginOfLineP(verse)
        ' and the length from DispText.Item(verse - 1), so verse 5 uses item 4. This relies on the
        ' displayed items running in verse order from verse 1.
        For Each SC In strInfo
            'select method using line that has selection
            Me.BibleText.Select(DispText.GetBeginOfLineP(CInt(SC.Verse)), DispText.Item(CInt(CDbl(SC.Verse) - 1)).GetPlainFullScripture.Length)

            'get the selected rtf and find the start after the paragraph section
            RtfSpot = Me.BibleText.SelectedRtf
            ' The insertion point sits just past "\pard" (5 characters), e.g. "\pard" at index 40
            ' gives 45, so the bullet spec joins that paragraph's properties.
            Ending = RtfSpot.IndexOf("\pard") + 5

            'insert the rtf between the start of the paragrap spec and retext to the rich text
            RtfSpot = RtfSpot.Insert(Ending, strFormat)
            ' Writing the changed RTF back replaces the selected verse with its bulleted form.
            BibleText.SelectedRtf = RtfSpot
        Next

        Me.BibleText.EndUpdate()
        Me.BibleText.Invalidate()

    End Sub
End Class
