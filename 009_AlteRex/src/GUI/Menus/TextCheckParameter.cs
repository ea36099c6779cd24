/*
 * Defines four character categories with fixed integer values 0 through 3.
 */
namespace AlteRex.GUI.Menus {
    
    internal enum TextCheckParameter {
        LETTERS = 0,
        NUMBERS = 1,
        SPACE_SEPARATORS = 2,
        DOT = 3,
    }
}
