using System.Windows;
using Telerik.Windows.Documents.Proofing;

namespace Pelviria.Pro.WPF.Themes
{
    /// <summary>
    /// One shared copy of the resources the rich text editors use: the theme merged into their
    /// dialogues and the UK English spell-check word list (filled as words are added to it).
    /// </summary>
    public static class StaticRdProvider
    {
        public static ResourceDictionary GetThemeResourceDictionary { get; } = new ResourceDictionary();

        public static IWordDictionary GetUkSpellCheckDictionary { get; } = new RadDictionary();
    }
}
