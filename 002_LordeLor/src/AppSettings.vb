Imports System.IO
Imports System.Reflection
Imports System.Globalization

''' <summary>
''' The program's settings. settings.cfg holds one Name=Value line per setting, a list as one line
''' per item under the list's name, and a colour as its ARGB number. The file sits beside the
''' program when appsettings.cfg is there (a portable setup), otherwise in the per-user folder
''' "Northwind Works\LordeLor" under the application data folder. The task list is kept apart, in
''' tasks.lst, where BRProgress backs it up.
''' </summary>
Public Class AppSettings

    Private Const ConfigName As String = "settings.cfg"
    Private Const TasksName As String = "tasks.lst"

#Region " Settings "

    Public Property AbbrBookName As Boolean = False
    Public Property Audio1Enabled As Boolean = False
    Public Property CheckUpdates As Boolean = False
    Public Property CopyVersionUpper As Boolean = True
    Public Property DoLastSearch As Boolean = False
    Public Property EnableConvergence As Boolean = False
    Public Property GetFeed As Boolean = False
    Public Property HighlightWords As Boolean = True
    Public Property IgnoreDefault As Boolean = False
    Public Property JotxEnabled As Boolean = False
    Public Property LastBackupAppSetting As Boolean = False
    Public Property LastBackupOverwrite As Boolean = False
    Public Property MinimizeToTray As Boolean = False
    Public Property NoteIndicator As Boolean = True
    Public Property NotesPinSC As Boolean = False
    Public Property NotesPinJN As Boolean = False
    Public Property NotesPinGN As Boolean = False
    Public Property ParagraphRefAtEnd As Boolean = False
    Public Property ParagraphReferenceAbove As Boolean = False
    Public Property ReferenceAtEnd As Boolean = False
    Public Property ScrollToTop As Boolean = True
    Public Property SearchSpaces As Boolean = False
    Public Property ShowSearchToolTip As Boolean = True
    Public Property ShowSplash As Boolean = True
    Public Property ShowTaskList As Boolean = False
    Public Property ShowVersion As Boolean = True
    Public Property TransitionOption As Boolean = False
    Public Property VerseNumbers As Boolean = True

    ''' <summary>
    ''' Indexes into the version list of each reading mode.
    ''' </summary>
    Public Property Version As Integer = 0
    Public Property Commentary As Integer = 0
    Public Property Book As Integer = 0
    Public Property CopyFormat As Integer = 0
    Public Property SearchType As Integer = 0
    Public Property SearchWhat As Integer = 0
    Public Property SelectedVerse As Integer = -1
    Public Property SeparateLines As Integer = 0
    ''' <summary>
    ''' 0 to 2, the extra blank lines between printed verses.
    ''' </summary>
    Public Property PrintSepLines As Integer = 0
    Public Property LineScroll As Integer = 0
    Public Property TextPadding As Integer = 4
    Public Property LeftDock As Integer = 190
    Public Property RightDock As Integer = 403
    Public Property WindowTop As Integer = 40
    Public Property WindowLeft As Integer = 40
    Public Property WindowWidth As Integer = 900
    Public Property WindowHeight As Integer = 600

    Public Property ScriptureFont As String = "DejaVu Serif"
    Public Property ScriptureSize As Integer = 12
    Public Property BibleListFontFace As String = "DejaVu Sans"
    Public Property BibleListFontSize As Integer = 9
    Public Property SearchFontName As String = "DejaVu Sans"
    ''' <summary>
    ''' The size of the search results font.
    ''' </summary>
    Public Property SearchFont As Integer = 9
    Public Property SearchBoxFontSize As Integer = 9
    Public Property PrintFontName As String = "DejaVu Serif"
    Public Property PrintFontSize As Integer = 11
    Public Property VersionFontFace As String = "DejaVu Sans"
    Public Property VersionFontSize As Integer = 10
    Public Property NScriptureFontFace As String = "DejaVu Sans"
    Public Property NScriptureFontSize As Integer = 10
    Public Property NJournalFontFace As String = "DejaVu Sans"
    Public Property NJournalFontSize As Integer = 10
    Public Property NGeneralFontFace As String = "DejaVu Sans"
    Public Property NGeneralFontSize As Integer = 10

    ''' <summary>
    ''' The ticks of the first start.
    ''' </summary>
    Public Property AppRoot As Long = DateTime.Now.Ticks

    ''' <summary>
    ''' "Bibles", "Commentaries" or "Books".
    ''' </summary>
    Public Property LastRead As String = "Bibles"
    ''' <summary>
    ''' The short name of the default Bible, e.g. "KJV"; "" for none.
    ''' </summary>
    Public Property DefaultVersion As String = "KJV"
    ''' <summary>
    ''' The short name of the version shown beside the text; "" for none.
    ''' </summary>
    Public Property CompareView As String = ""
    ''' <summary>
    ''' An index into the transition version list, as text.
    ''' </summary>
    Public Property TransitionVersion As String = "0"
    ''' <summary>
    ''' The tree node tags last read in Bibles, Books and Commentaries.
    ''' </summary>
    Public Property LastUsed As String = "1:1"
    Public Property LastUsed2 As String = "1:1"
    Public Property LastUsed3 As String = "19:1:0"
    Public Property ActiveStudy As String = ""
    Public Property Audio1Folder As String = ""
    Public Property AudioMark As String = ""
    Public Property ConvergeFolder As String = ""
    Public Property CopyText As String = ""
    Public Property JotxLocation As String = ""
    Public Property LastBackupDirectory As String = ""
    Public Property RegistrationName As String = ""
    Public Property SearchPhrase As String = ""
    ''' <summary>
    ''' "New", "Daily", "Weekly" or "Always".
    ''' </summary>
    Public Property AlertFreq As String = "Always"
    ''' <summary>
    ''' The short date of the newest feed item seen, or "".
    ''' </summary>
    Public Property AlertDate As String = ""
    ''' <summary>
    ''' "None", "All", "Version" or "Reference".
    ''' </summary>
    Public Property ParenthesisUse As String = "All"
    ''' <summary>
    ''' "Light", "Medium", "Dark", or any other name for the contact colours below.
    ''' </summary>
    Public Property Theme As String = "Light"

    Public Property BackColorSearch As Color = Color.White
    Public Property BackColorText As Color = Color.White
    Public Property BackColorTree As Color = Color.White
    Public Property ContactBackColor As Color = Color.Beige
    Public Property ContactForeColor As Color = Color.Navy
    ''' <summary>
    ''' ARGB 0 means no default highlight.
    ''' </summary>
    Public Property DefaultHighlight As Color = Color.FromArgb(255, 255, 0)
    Public Property FontColor As Color = Color.Black
    Public Property HighlightColor As Color = Color.FromArgb(255, 255, 0)
    Public Property ReferenceColor As Color = Color.Navy
    Public Property WordsOfJesus As Color = Color.FromArgb(192, 0, 0)
    Public Property VersionBGColor As Color = Color.FromArgb(255, 255, 192)
    Public Property VersionFontColor As Color = Color.Black
    Public Property NScriptureBGColor As Color = Color.White
    Public Property NScriptureFontColor As Color = Color.Black
    Public Property NJournalBGColor As Color = Color.White
    Public Property NJournalFontColor As Color = Color.Black
    Public Property NGeneralBGColor As Color = Color.White
    Public Property NGeneralFontColor As Color = Color.Black

    Public Property DisplayFormat As DataAccess.Format = DataAccess.Format.NoBreaks

    ''' <summary>
    ''' The lists keep their identity through LoadSettings, since callers hold on to them.
    ''' </summary>
    Public ReadOnly Property TaskList As New ArrayList
    Public ReadOnly Property BookmarkList As New ArrayList
    Public ReadOnly Property BookmarkListB As New ArrayList
    Public ReadOnly Property BookmarkListC As New ArrayList
    Public ReadOnly Property ActionOverlayList As New ArrayList

    ''' <summary>
    ''' The folder holding the program.
    ''' </summary>
    Public ReadOnly Property ExecutingDirectory As String
        Get
            Return Path.GetDirectoryName([Assembly].GetExecutingAssembly().Location)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Reads settings.cfg and the task list. A setting the file lacks, or a missing file, gets its
    ''' default.
    ''' </summary>
    Public Sub LoadSettings()
        Dim file As String = Path.Combine(SettingsFolder(IsPortable()), ConfigName)
        If IO.File.Exists(file) Then
            ReadConfig(IO.File.ReadAllLines(file))
        Else
            ReadConfig(New String() {})
        End If

        TaskList.Clear()
        file = TaskListFile()
        If IO.File.Exists(file) Then
            For Each line As String In IO.File.ReadAllLines(file)
                If line <> "" Then TaskList.Add(Unescape(line))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes settings.cfg and tasks.lst, creating their folder when needed.
    ''' </summary>
    Public Sub SaveSettings()
        SaveSettings(IsPortable())
    End Sub

    ''' <summary>
    ''' Loads the settings from a backed-up settings.cfg and saves them. A backup that carries
    ''' appsettings.cfg is a portable one, so its settings go beside the program, where BRProgress
    ''' puts its appsettings.cfg next.
    ''' </summary>
    Public Sub RestoreSettings(ByVal path As String)
        ReadConfig(IO.File.ReadAllLines(path))
        Dim backupFolder As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(path))
        SaveSettings(IsPortable() OrElse IO.File.Exists(IO.Path.Combine(backupFolder, "appsettings.cfg")))
    End Sub

    ''' <summary>
    ''' The whole text of settings.cfg. The task list is not in it.
    ''' </summary>
    Public Function FormatConfigFile() As String
        Dim sb As New System.Text.StringBuilder
        For Each p As PropertyInfo In StoredProperties()
            Dim value As Object = p.GetValue(Me, Nothing)
            If TypeOf value Is ArrayList Then
                For Each item As Object In CType(value, ArrayList)
                    sb.Append(p.Name).Append("="c).Append(Escape(CStr(item))).Append(vbLf)
                Next
            Else
                sb.Append(p.Name).Append("="c).Append(Escape(ToText(value))).Append(vbLf)
            End If
        Next
        Return sb.ToString()
    End Function

    Private Sub SaveSettings(ByVal portable As Boolean)
        Dim folder As String = SettingsFolder(portable)
        Directory.CreateDirectory(folder)
        WriteFile(Path.Combine(folder, ConfigName), FormatConfigFile())

        Dim tasks As New System.Text.StringBuilder
        For Each task As Object In TaskList
            tasks.Append(Escape(CStr(task))).Append(vbLf)
        Next
        Dim file As String = TaskListFile()
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        WriteFile(file, tasks.ToString())
    End Sub

    ''' <summary>
    ''' Sets every stored setting from the lines, or to its default when no line names it.
    ''' </summary>
    Private Sub ReadConfig(ByVal lines() As String)
        Dim values As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
        For Each line As String In lines
            Dim eq As Integer = line.IndexOf("="c)
            If eq > 0 Then
                Dim name As String = line.Substring(0, eq).Trim()
                If Not values.ContainsKey(name) Then values(name) = New List(Of String)
                values(name).Add(Unescape(line.Substring(eq + 1)))
            End If
        Next

        Dim defaults As New AppSettings
        For Each p As PropertyInfo In StoredProperties()
            If p.PropertyType Is GetType(ArrayList) Then
                Dim list As ArrayList = CType(p.GetValue(Me, Nothing), ArrayList)
                list.Clear()
                If values.ContainsKey(p.Name) Then list.AddRange(values(p.Name))
            Else
                Dim value As Object = p.GetValue(defaults, Nothing)
                If values.ContainsKey(p.Name) Then
                    Try
                        value = FromText(values(p.Name)(0), p.PropertyType)
                    Catch ex As FormatException
                    Catch ex As OverflowException
                    End Try
                End If
                p.SetValue(Me, value, Nothing)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The settings that settings.cfg holds, by name.
    ''' </summary>
    Private Function StoredProperties() As List(Of PropertyInfo)
        Dim list As New List(Of PropertyInfo)
        For Each p As PropertyInfo In GetType(AppSettings).GetProperties(BindingFlags.Public Or BindingFlags.Instance)
            If p.CanWrite OrElse (p.PropertyType Is GetType(ArrayList) AndAlso p.Name <> "TaskList") Then list.Add(p)
        Next
        list.Sort(Function(a, b) String.CompareOrdinal(a.Name, b.Name))
        Return list
    End Function

    Private Shared Function ToText(ByVal value As Object) As String
        If TypeOf value Is Color Then Return CType(value, Color).ToArgb().ToString(CultureInfo.InvariantCulture)
        If TypeOf value Is [Enum] Then Return Convert.ToInt32(value).ToString(CultureInfo.InvariantCulture)
        If value Is Nothing Then Return ""
        Return Convert.ToString(value, CultureInfo.InvariantCulture)
    End Function

    Private Shared Function FromText(ByVal text As String, ByVal type As Type) As Object
        If type Is GetType(String) Then Return text
        If type Is GetType(Boolean) Then Return Boolean.Parse(text.Trim())
        If type Is GetType(Integer) Then Return Integer.Parse(text.Trim(), CultureInfo.InvariantCulture)
        If type Is GetType(Long) Then Return Long.Parse(text.Trim(), CultureInfo.InvariantCulture)
        If type Is GetType(Color) Then Return Color.FromArgb(Integer.Parse(text.Trim(), CultureInfo.InvariantCulture))
        Return [Enum].ToObject(type, Integer.Parse(text.Trim(), CultureInfo.InvariantCulture))
    End Function

    ''' <summary>
    ''' Keeps a value on one line: a backslash, carriage return and line feed become \\, \r and \n.
    ''' </summary>
    Private Shared Function Escape(ByVal text As String) As String
        Return text.Replace("\", "\\").Replace(vbCr, "\r").Replace(vbLf, "\n")
    End Function

    Private Shared Function Unescape(ByVal text As String) As String
        Dim sb As New System.Text.StringBuilder
        Dim i As Integer = 0
        While i < text.Length
            If text(i) = "\"c AndAlso i + 1 < text.Length Then
                Select Case text(i + 1)
                    Case "r"c : sb.Append(vbCr)
                    Case "n"c : sb.Append(vbLf)
                    Case Else : sb.Append(text(i + 1))
                End Select
                i += 2
            Else
                sb.Append(text(i))
                i += 1
            End If
        End While
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Writes through a temporary file, so that a reader never sees half a file.
    ''' </summary>
    Private Shared Sub WriteFile(ByVal file As String, ByVal text As String)
        Dim temp As String = file & ".tmp"
        IO.File.WriteAllText(temp, text)
        If IO.File.Exists(file) Then
            IO.File.Replace(temp, file, Nothing)
        Else
            IO.File.Move(temp, file)
        End If
    End Sub

    ''' <summary>
    ''' appsettings.cfg beside the program marks a portable setup.
    ''' </summary>
    Private Function IsPortable() As Boolean
        Return IO.File.Exists(Path.Combine(ExecutingDirectory, "appsettings.cfg"))
    End Function

    Private Function SettingsFolder(ByVal portable As Boolean) As String
        If portable Then Return ExecutingDirectory
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Northwind Works", "LordeLor")
    End Function

    ''' <summary>
    ''' Where BRProgress looks for tasks.lst: the converge folder with convergence; otherwise the
    ''' program's folder when the setup is portable or a tasks.lst is already there (a restore puts
    ''' one there), else the per-user folder.
    ''' </summary>
    Private Function TaskListFile() As String
        If EnableConvergence AndAlso ConvergeFolder <> "" Then Return Path.Combine(ConvergeFolder, TasksName)
        Dim beside As String = Path.Combine(ExecutingDirectory, TasksName)
        If IsPortable() OrElse IO.File.Exists(beside) Then Return beside
        Return Path.Combine(SettingsFolder(False), TasksName)
    End Function

End Class
