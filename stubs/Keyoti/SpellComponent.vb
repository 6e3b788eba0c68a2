' Stands in for Keyoti.RapidSpell (spell checker): the options that the as-you-type checker and
' the dialog share, and the finding of misspelt words.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Text.RegularExpressions

Namespace Keyoti.RapidSpell

    ''' <summary>
    ''' Finds misspelt words for the checkers that derive from it: Misspelt overwrites addresses
    ''' and, when IgnoreXML is set, tags with as many spaces, so match positions still index the
    ''' original text, then passes each word to IsMisspelt, which checks digits and case first and
    ''' then ignored words, the user file and the Hunspell list in that order; Suggestions keeps at
    ''' most ten.
    ''' </summary>
    Public MustInherit Class SpellComponent
        Inherits Component

        Private Shared ReadOnly WordPattern As New Regex("[\p{L}\p{N}]+(?:['’]\p{L}+)*")
        Private Shared ReadOnly UrlPattern As New Regex("(?:\w+://|www\.)\S+|\S+@\S+\.\w+", RegexOptions.IgnoreCase)
        Private Shared ReadOnly XmlPattern As New Regex("<[^<>]*>")

        Public Property AllowAnyCase As Boolean
        Public Property AllowMixedCase As Boolean
        Public Property CheckCompoundWords As Boolean
        Public Property ConsiderationRange As Integer
        Public Property DictFilePath As String
        Public Property FindCapitalizedSuggestions As Boolean
        Public Property GUILanguage As LanguageType
        Public Property IgnoreCapitalizedWords As Boolean
        Public Property IgnoreURLsAndEmailAddresses As Boolean = True
        Public Property IgnoreWordsWithDigits As Boolean = True
        Public Property IgnoreXML As Boolean
        Public Property IncludeUserDictionaryInSuggestions As Boolean
        Public Property LanguageParser As LanguageType
        Public Property LookIntoHyphenatedText As Boolean = True
        Public Property SeparateHyphenWords As Boolean
        Public Property SuggestionsMethod As SuggestionsMethodType
        Public Property SuggestSplitWords As Boolean
        Public Property UserDictionaryFile As String
        Public Property V2Parser As Boolean

        ''' <summary>
        ''' The misspelt words of the text that start at or after a position. Addresses and
        ''' (when asked) XML tags are blanked out first, so the positions stay those of the text.
        ''' </summary>
        Friend Function Misspelt(ByVal text As String, Optional ByVal from As Integer = 0) As List(Of Match)
            Dim found As New List(Of Match)
            If text Is Nothing Then Return found
            Dim blank As MatchEvaluator = Function(m As Match) New String(" "c, m.Length)
            If IgnoreURLsAndEmailAddresses Then text = UrlPattern.Replace(text, blank)
            If IgnoreXML Then text = XmlPattern.Replace(text, blank)
            For Each m As Match In WordPattern.Matches(text)
                If m.Index >= from AndAlso IsMisspelt(m.Value) Then found.Add(m)
            Next
            Return found
        End Function

        ''' <summary>The misspelt word that holds the character at a position, or Nothing.</summary>
        Friend Function MisspeltAt(ByVal text As String, ByVal index As Integer) As Match
            For Each m As Match In Misspelt(text)
                If index >= m.Index AndAlso index <= m.Index + m.Length Then Return m
            Next
            Return Nothing
        End Function

        Friend Function IsMisspelt(ByVal word As String) As Boolean
            If IgnoreWordsWithDigits AndAlso Regex.IsMatch(word, "\d") Then Return False
            If Regex.IsMatch(word, "^\d+$") Then Return False
            If IgnoreCapitalizedWords AndAlso word = word.ToUpper Then Return False
            If IgnoredWords.Contains(word) Then Return False
            ReadUserFile(UserDictionaryFile)
            If UserWords.Contains(word) Then Return False
            Dim list = GetWordList(DictFilePath)
            If list.Check(word) Then Return False
            If AllowAnyCase AndAlso list.Check(word.ToLower) Then Return False
            Return True
        End Function

        Friend Function Suggestions(ByVal word As String) As List(Of String)
            Dim found As New List(Of String)
            For Each s As String In GetWordList(DictFilePath).Suggest(word)
                If found.Count < 10 Then found.Add(s)
            Next
            Return found
        End Function

        Friend Sub AddWord(ByVal word As String)
            Dictionaries.AddWord(word, UserDictionaryFile)
        End Sub

    End Class

End Namespace
