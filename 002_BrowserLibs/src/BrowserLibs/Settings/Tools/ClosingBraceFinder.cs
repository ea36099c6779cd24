/*
 * Returns the index of the brace that closes the first opening brace at or after startIndex,
 * counting nested pairs. It returns -1 if the braces never balance before the text ends.
 */
namespace BrowserLibs.Settings.Tools
{
    public static class ClosingBraceFinder
    {
        public static int GetIndexOfClosingBrace(string text, int startIndex, char openingBraceChar, char closingBraceChar)
        {
            int openingBraceCount = 0;
            int closingBraceCount = 0;

            for (int i = startIndex; i < text.Length; i++)
            {
                char c = text[i];
                if (c == openingBraceChar)
                {
                    openingBraceCount++;
                }
                else if (c == closingBraceChar)
                {
                    closingBraceCount++;
                }
                // Example: in "a{b{c}d}" from index 0, the counts first balance at the final '}',
                // so 7 is returned.
                if (openingBraceCount != 0 && openingBraceCount - closingBraceCount == 0)
                {
                    return i;
                }
            }
            return -1;
        }
    }
}
