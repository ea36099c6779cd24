using System;

namespace DalsaBex.Exceptions {
    /// <summary>
    /// This exception is invoced when a arguments is null or empty.
    /// See also <see cref="ArgumentNullException"/>
    /// </summary>
    class ArgumentNullOrEmptyException : ArgumentNullException {

        /// <summary>
        /// Initializes a new instance.
        /// </summary>
        public ArgumentNullOrEmptyException() : base() { }

        /// <summary>
        /// Initializes a new instance with the name of the parameter.
        /// </summary>
        /// <param name="paramName">The name of the parameter that caused this exception.</param>
        public ArgumentNullOrEmptyException(string paramName) : base(paramName) { }
    }
}
