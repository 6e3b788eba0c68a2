namespace LordeLor.DataAccess
{
    /// <summary>
    /// How verses are laid out when copied or shown. Names that stand for one layout share one
    /// value: reference and text on one line (Style1), the reference on its own line (Style2), or a
    /// blank line between verses (Style3).
    /// </summary>
    public enum Format
    {
        PlainText = 0,
        Style1 = 1,
        NoBreaks = 1,
        text = 1,
        Style2 = 2,
        LineBreak = 2,
        lines = 2,
        Style3 = 3,
        LineVersion = 3,
        spaced = 3,
        Formatted = 4,
        Unformatted = 5
    }
}
