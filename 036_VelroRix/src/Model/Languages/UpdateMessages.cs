namespace VelroRix.Model.Languages {
    /// <summary>
    /// Contract that every language must fulfil: eleven read-only texts. A member added here must
    /// also be added to each implementing language class, or that class no longer compiles.
    /// </summary>
    public interface UpdateMessages {
        /// <summary>
        ///     Connect
        /// </summary>
        string MessageConnect { get; }

        /// <summary>
        ///     Download
        /// </summary>
        string MessageDownload { get; }

        /// <summary>
        ///     Update
        /// </summary>
        string MessageUpdate { get; }

        /// <summary>
        ///     Ready
        /// </summary>
        string MessageReady { get; }

        /// <summary>
        ///     MessageCancel
        /// </summary>
        string MessageCancel { get; }

        /// <summary>
        ///     MessageContinue
        /// </summary>
        string MessageContinue { get; }

        /// <summary>
        ///     MessageNoUpdate
        /// </summary>
        string MessageSuccessNoUpdate { get; }

        /// <summary>
        ///     MessageSettingUpdate
        /// </summary>
        string MessageSuccessSettingUpdate { get; }

        /// <summary>
        ///     MessageMajorUpdate
        /// </summary>
        string MessageSuccessMajorUpdate { get; }

        /// <summary>
        ///     MessageMajorUpdateWebsite
        /// </summary>
        string MessageSuccessMajorUpdateWebsite { get; }

        /// <summary>
        ///     Failures
        /// </summary>
        string MessageFailure { get; }
    }
}
