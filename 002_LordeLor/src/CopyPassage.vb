' Holds the fields and Win32 interop declarations of a Windows Forms form and declares no methods.
' Several child form references (notes, footnotes, commentary, comparison, splash) sit beside data
' handles, a mutex and a shared file stream. A group of print_ fields holds state for printing.
' The edit-control and broadcast constants feed the SendMessage and BroadcastSystemMessage
' declarations below.
Imports System.windows.forms
Imports LordeLor.BooksTableAdapters
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports LordeLor.Speech
Imports System.Threading
Imports LordeLor.Comparer
Imports Keyoti.RapidSpell
Imports System.Data.SQLite
Imports System.Security.AccessControl
Imports System.Security.Principal

Partial Public Class CopyPassage
    Inherits System.Windows.Forms.Form
    Private loading As Boolean
    ''' <summary>
    ''' Three separate Notes references, so each of the three notes windows is tracked on its own
    ''' rather than through one shared field.
    ''' </summary>
    Private m_notesformSC As Notes
    Private m_notesformJN As Notes
    Private m_notesformGN As Notes
    Private m_Footnotes As Footnotes
    Private m_Commentaries As Commentary
    Private ssplash As Splash
    Private dbh As DataAccess.HighlightDB
    Private lastversion As DataDetail
    Private m_Mutex As Mutex
    ''' <summary>
    ''' Shared, so a single stream is held for the whole process and is seen by every CopyPassage
    ''' instance, unlike the per-instance m_Mutex above.
    ''' </summary>
    Private Shared m_InstanceLock As IO.FileStream
    Private m_DataFolder As String
    Private print_db As SysDB
    ''' <summary>
    ''' The print_ fields are class-level rather than locals, so their values persist between calls
    ''' such as successive PrintPage events of a PrintDocument.
    ''' </summary>
    Private print_al As ArrayList
    Private print_books As ArrayList
    Private print_lastbook As Integer
    Private print_lastchapter As Integer
    Friend CurrentBM As ArrayList

    ''' <summary>
    ''' WithEvents lets methods of this class attach to the comparison form's events through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents CompareForm As CompareVersion
    Public DispText As Scriptures
    Public CompareBlock As Scriptures
    Public showcommentary As Boolean
    Public MessageId As Integer
    ''' <summary>
    ''' Plain Declare with the ANSI alias SendMessageA; wParam and lParam are passed as 32-bit
    ''' Integers, so only integer arguments fit this signature.
    ''' </summary>
    Public Declare Function SendMessage Lib "user32.dll" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Public Const EM_LINESCROLL As Integer = &HB6
    Public Const EM_SETSEL As Integer = &HB1
    Public Const EM_SCROLLCARET As Integer = &HB7
    Public Const EM_CHARFROMPOS As Integer = &HD7
    ''' <summary>
    ''' Has no As clause, so its type is taken from the literal &amp;HCE, which is an Integer like
    ''' the other message constants.
    ''' </summary>
    Public Const EM_GETFIRSTVISIBLELINE = &HCE
    Public Const EM_SETMARGINS As Integer = &HD3
    ''' <summary>
    ''' Bit flags for the wParam of EM_SETMARGINS: EC_LEFTMARGIN Or EC_RIGHTMARGIN gives 3, which
    ''' selects both margins in one message.
    ''' </summary>
    Public Const EC_LEFTMARGIN As Integer = &H1
    Public Const EC_RIGHTMARGIN As Integer = &H2
    Public Const SBS_VERT As Integer = 1
    Public Const WM_HSCROLL As Integer = &H114
    Public Const WM_VSCROLL As Integer = &H115

    Public Declare Function DestroyCaret Lib "user32.dll" () As Boolean

    'Broadcast Message Consts
    Public Const LB_ITEMFROMPOINT = &H1A9
    ''' <summary>
    ''' These flags are Byte but widen to the Integer dwFlags parameter, e.g. BSF_IGNORECURRENTTASK
    ''' Or BSF_POSTMESSAGE gives &amp;H12 (18), which posts the message and skips the sending task.
    ''' </summary>
    Public Const BSF_IGNORECURRENTTASK As Byte = &H2
    Public Const BSF_POSTMESSAGE As Byte = &H10
    Public Const BSM_APPLICATIONS As Byte = &H8

    'Broadcast Message Api
    Public Declare Unicode Function BroadcastSystemMessage Lib "USER32.DLL" _
            Alias "BroadcastSystemMessageA" (ByVal dwFlags As Integer, _
            ByRef pdwRecipients As Integer, ByVal uiMessage As Integer, _
            ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    'Register Window message
    Public Declare Function RegisterWindowMessage Lib "USER32.DLL" _
                  Alias "RegisterWindowMessageA" (ByVal pString As String) As Integer

    ''' <summary>
    ''' Container for designer-created components, which is used when they are disposed.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents SearchButton As System.Windows.Forms.Button

    Friend WithEvents prnTasks As System.Drawing.Printing.PrintDocument
    Friend WithEvents ctxTasks As System.Windows.Forms.ContextMenu
    Friend WithEvents pnlTasks As System.Windows.Forms.Panel
    Friend WithEvents btnTasks As System.Windows.Forms.Button
    Friend WithEvents lbxTasks As System.Windows.Forms.ListBox
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents SearchWhat As System.Windows.Forms.ComboBox
    Friend WithEvents MIAudio As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem37 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem38 As System.Windows.Forms.MenuItem
    Friend WithEvents TrayIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents SysTrayContext As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem41 As System.Windows.Forms.MenuItem
    Friend WithEvents HLMenuDefault As System.Windows.Forms.MenuItem
    Friend WithEvents HLMenuDefault1 As System.Windows.Forms.MenuItem
    Friend WithEvents MIAddBookmark1 As System.Windows.Forms.MenuItem
    Friend WithEvents miAddToNotes As System.Windows.Forms.MenuItem
    Friend WithEvents CompareText As RichTextBoxEx
    Friend WithEvents CompareDescription As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents MenuItem45 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem47 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem48 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem50 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem51 As System.Windows.Forms.MenuItem
    Friend WithEvents PrintTmpText As System.Drawing.Printing.PrintDocument
    Friend WithEvents MenuItem52 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem53 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents MenuItem54 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem55 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem58 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem59 As System.Windows.Forms.MenuItem
    Friend WithEvents HLMenuTan As System.Windows.Forms.MenuItem
    Friend WithEvents HLMenuTan1 As System.Windows.Forms.MenuItem
    Friend WithEvents ParaRefAbove As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents MenuItem60 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem61 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem63 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem64 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem66 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents MenuItem56 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' WithEvents, so the address book's events can be handled in this class through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents m_addressbook As LordeLor.AddressBook
    Friend WithEvents TransitionOption As System.Windows.Forms.CheckBox
    Friend WithEvents TransitionVersion As System.Windows.Forms.ComboBox

End Class
