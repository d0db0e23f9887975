using System;

namespace Torrenix.Authorise
{
    // Thrown by Authorise with the error code (eAuthLength, eAuthBCC, ...) as its Message,
    // which the caller looks up as a string resource.
    public class AuthoriseException : Exception
    {
        public AuthoriseException(string code) : base(code)
        {
        }
    }
}
