' Stands in for Keyoti.RapidSpell (spell checker): the word lists, handed on to WeCantSpell.Hunspell
' with Debian's hunspell-en-us dictionary, and the added and ignored words that every checker shares.
Imports System.Collections.Generic
Imports System.IO
Imports WeCantSpell.Hunspell

Namespace Keyoti.RapidSpell

    Friend Module Dictionaries

        Public Const DefaultDictionary As String = "/usr/share/hunspell/en_US.dic"

        Private m_lists As New Dictionary(Of String, WordList)
        Private m_userFiles As New HashSet(Of String)

        ''' <summary>Words added by the user, from every user dictionary file that was read.</summary>
        Public UserWords As New HashSet(Of String)
        ''' <summary>Words ignored with Ignore All, for as long as the program runs.</summary>
        Public IgnoredWords As New HashSet(Of String)
        ''' <summary>Goes up by one when a word is added or ignored, so each checker checks again.</summary>
        Public Generation As Integer

        ''' <summary>
        ''' The word list of a .dic file and the .aff file beside it, read once. An empty path
        ''' means Debian's American English dictionary.
        ''' </summary>
        Public Function GetWordList(ByVal dicFile As String) As WordList
            If dicFile Is Nothing OrElse dicFile = "" Then dicFile = DefaultDictionary
            If Not m_lists.ContainsKey(dicFile) Then
                m_lists(dicFile) = WordList.CreateFromFiles(dicFile, Path.ChangeExtension(dicFile, ".aff"))
            End If
            Return m_lists(dicFile)
        End Function

        ''' <summary>Reads a user dictionary file, one word a line, the first time it is named.</summary>
        Public Sub ReadUserFile(ByVal userFile As String)
            If userFile Is Nothing OrElse userFile = "" OrElse m_userFiles.Contains(userFile) Then Return
            m_userFiles.Add(userFile)
            If File.Exists(userFile) Then
                For Each line As String In File.ReadAllLines(userFile)
                    If line.Trim <> "" Then UserWords.Add(line.Trim)
                Next
            End If
        End Sub

        ''' <summary>Adds a word, and writes it as a new line of the user dictionary file if one is named.</summary>
        Public Sub AddWord(ByVal word As String, ByVal userFile As String)
            UserWords.Add(word)
            If userFile IsNot Nothing AndAlso userFile <> "" Then
                File.AppendAllText(userFile, word & vbLf)
            End If
            Generation += 1
        End Sub

        Public Sub IgnoreWord(ByVal word As String)
            IgnoredWords.Add(word)
            Generation += 1
        End Sub

    End Module

End Namespace
