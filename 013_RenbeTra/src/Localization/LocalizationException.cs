/*
 * Internal exception type that only forwards its message to the base Exception.
 */
using System;

namespace Localization
{
    internal class LocalizationException : Exception
    {
        public LocalizationException(string message) : base(message) { }
    }
}
