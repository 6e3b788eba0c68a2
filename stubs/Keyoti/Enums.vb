' Stands in for Keyoti.RapidSpell (spell checker): the enums that the designers name.
Namespace Keyoti.RapidSpell

    Public Enum LanguageType
        English = 0
    End Enum

    Public Enum SuggestionsMethodType
        Quick = 0
        Thorough = 1
    End Enum

    Public Enum UnderlineStyle
        Straight = 0
        Dotted = 1
        Wavy = 2
    End Enum

    Public Enum OperationScope
        WholeText = 0
        SelectionOnly = 1
    End Enum

End Namespace
