/*
 * Lists four image kinds: question mark, exclamation mark, info and error.
 */
namespace Obrotia.MoneyManager
{
    public enum MyMessageBoxImage
    {
        QuestionMark,
        ExclamationMark,
        Info,
        Error
    }
}
