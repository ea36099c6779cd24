/*
 * Which way TooltipForm's fade timer moves the opacity on each tick.
 */
namespace DorleLix
{
    internal enum FadeDirection
    {
        In,
        Out
    }
}
