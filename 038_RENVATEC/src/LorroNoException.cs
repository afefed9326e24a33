/*
 * Carries a data server error as a message, with the fault status stored as its name text.
 */
using System;
using RENVATEC.DataServerService;

namespace RENVATEC {
    public class LorroNoException : Exception {
        public LorroNoException(string message, DataServerFaultStatus status) : base(message) {
            this.Status = status.ToString();
        }
        public string Status { get; set; }
    }
}
