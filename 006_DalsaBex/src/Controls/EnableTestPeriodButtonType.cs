namespace DalsaBex.Controls
{
    /// <summary>
    /// The button of EnableTestPeriodControl that was clicked.
    /// </summary>
    public enum EnableTestPeriodButtonType
    {
        BuyButton,
        EnableTestPeriodButton
    }
}
