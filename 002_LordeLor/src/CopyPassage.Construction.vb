' Sets up the CopyPassage form: fields hold selection, printing and focus state, and the
' constructor builds the designer controls, loads saved settings and opens the highlight database
' from them. The settings must load before the database is created, because the convergence choice
' decides where it lives. The print documents and spell checker are wired only after
' InitializeComponent has created them.
Imports System.Data.SqlClient
Imports LordeLor.Objects
Imports LordeLor.DataAccess
Imports System.Web
Imports System.Threading
Imports System.Threading.Thread
Imports LordeLor.AddIns
Imports System.Collections.Generic
Imports LordeLor.BusinessLogic
Imports BibleCom = LordeLor.BusinessLogic.BibleCommon
Imports System.ComponentModel
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.Office.Interop

Partial Public Class CopyPassage
    Inherits System.Windows.Forms.Form

#Region "Fields"
    Protected hlrange As New ArrayList
    Friend PrintScriptures As New Scriptures(DataAccess.Format.PlainText)
    Protected treeloading As Boolean = False
    Protected noaction As Boolean = False
    Public BibleList As New ArrayList
    Protected hasthefocus As Boolean = True
    ''' <summary>
    ''' Holds a carriage return followed by a line feed, the same two characters as vbCrLf.
    ''' </summary>
    Protected m_vbCrLf As String = vbCr & vbLf
    Protected showcopygroup As Boolean = True
    Protected supported As Boolean = False
    Protected copyboxenter As Boolean = False
    Protected searchboxenter As Boolean = False
    Protected alertmenu As Boolean = False
    Protected windowshown As Boolean = True
    Protected m_uniqueIdentifier As String = String.Empty
    Protected m_SelectedBibles As New ArrayList
    Protected m_LoadingCompare As Boolean = False
    Protected m_morebookstoprint As Boolean = False
    Dim print_bbl As New RichTextBoxEx
    Dim print_override As Boolean = False
    Dim m_lastttidx As Integer = -1 'needed so we don't keep repeating a topic if it already has data
    Dim m_pages As Integer = 1
    Dim m_firstchar As Integer = 0
    Protected _dohighlight As Boolean = False
    Friend settings As New AppSettings
#End Region

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Must run before the If below, which reads EnableConvergence and ConvergeFolder from the
        ' loaded settings.
        settings.LoadSettings()
        If settings.EnableConvergence Then
            ' With convergence on, the highlight store is opened in the configured folder;
            ' otherwise the parameterless constructor picks its own location.
            dbh = New LordeLor.DataAccess.HighlightDB(settings.ConvergeFolder)
        Else
            dbh = New LordeLor.DataAccess.HighlightDB
        End If

        CreateTaskListPanel()
        ' Each of the four print documents is handed to PagePrintController.Use, so all of them
        ' share one print controller setup.
        For Each doc As System.Drawing.Printing.PrintDocument In New System.Drawing.Printing.PrintDocument() {PrintRich, PrintSpecial, PrintTmpText, prnTasks}
            PagePrintController.Use(doc)
        Next
        ' Points the spell checker at the search box's text.
        RapidSpell.TextComponent = SearchBox

        ' Check for cross thread calls
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on an explicit dispose, while the base form is
        ' disposed in both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

#End Region

End Class
