/*
 * Declares a serializable exception type with the usual message, inner-exception and serialization
 * constructors, so it can be raised and carried like any other exception.
 */
using System;

namespace TelsaVio
{
    [Serializable]
    public class PrimaryKeyNotFoundException : Exception
    {
        public PrimaryKeyNotFoundException() { }
        public PrimaryKeyNotFoundException(string message) : base(message) { }
        public PrimaryKeyNotFoundException(string message, Exception inner) : base(message, inner) { }
        protected PrimaryKeyNotFoundException(
          System.Runtime.Serialization.SerializationInfo info,
          System.Runtime.Serialization.StreamingContext context)
            : base(info, context) { }
    }


}
