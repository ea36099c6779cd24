namespace AlteRex.GUIlogic.Helpers {
    #region Using directives

    using Commons.Enums;

    #endregion

    /// <summary>
    /// The delegate. Notifies the subscribers when the application type was selected.
    /// </summary>
    /// <param name="gat">The gat.</param>
    public delegate void DelGoogleApplicationTypeSelected(GoogleApplicationType gat);
}
