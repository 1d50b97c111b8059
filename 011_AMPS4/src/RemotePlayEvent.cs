using System;

namespace AMPS4
{
    /// <summary>
    /// A single credit-request event received from a remote device, with the times needed to
    /// correlate it with the game play it triggers.
    /// </summary>
    public class RemotePlayEvent
    {
        /// <summary>Machine ID reported by the remote device on the credit request.</summary>
        public string MachineId { get; set; } = "";

        /// <summary>When the credit request arrived (defaults to the creation time).</summary>
        public DateTime ReceivedAt { get; set; } = DateTime.Now;

        /// <summary>When the credit request was played (<c>DateTime.MinValue</c> until then).</summary>
        public DateTime PlayedAt { get; set; } = DateTime.MinValue;

        /// <summary>
        /// The format shows only the time of day, so events from different days with the same time
        /// print identically.
        /// </summary>
        public override string ToString()
        {
            return MachineId + " @ " + ReceivedAt.ToString("HH:mm:ss");
        }
    }
}
