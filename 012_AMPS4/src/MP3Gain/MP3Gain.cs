/*
 * Declares an exception type that carries only a message, passed to the base Exception.
 */
using System;
namespace AMPS4.MP3Gain
{
	#region A few exceptions
    public class GainAppliedException : Exception
    {
        public GainAppliedException(string message) : base(message) {}
    }
    #endregion A few exceptions
}
