using AbFlexTrans;

namespace DalsaBex.Helper
{
    public static class LanguageHelper
    {
        public static bool IsGerman(LanguageInfo languageInfo)
        {
            return languageInfo != null && languageInfo.LanguageCultureName == "de";
        }
    }
}
