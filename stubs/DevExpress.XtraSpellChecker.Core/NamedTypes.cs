// Stands in for the rest of the DevExpress spell checker, which is not in the tree: the plainest declarations of the
// types that 020's fragments name. Nothing calls them.
namespace DevExpress.XtraSpellChecker
{
    public interface ISpellCheckerDictionary { }
    public class SuggestionCollection : System.Collections.Generic.List<string> { }
}

namespace DevExpress.XtraSpellChecker.Parser
{
    public class Position { }
}

namespace DevExpress.XtraSpellChecker.Hunspell
{
    public class AffixImporter { }
    public class WordInfo { }
}

namespace DevExpress.XtraSpellChecker.Algorithms
{
    public abstract class OperationBase { }
    public class NearMissStrategy { }
}
