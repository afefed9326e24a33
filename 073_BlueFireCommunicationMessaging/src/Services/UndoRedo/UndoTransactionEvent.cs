/*
 * Opens or closes an undo transaction with optional description text; it derives from
 * DataChannelEvent.
 */
using BlueFire.Communication.Messaging.Data;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.UndoRedo
{
    [System.Serializable]
    public class UndoTransactionEvent : DataChannelEvent
    {
        /// <summary>
        /// open defaults to true, so passing only text opens a transaction.
        /// </summary>
        [JsonConstructor]
        public UndoTransactionEvent( string transactionInfo, bool open = true )
        {
            TransactionInfo = transactionInfo;
            Open = open;
        }

        /// <summary>
        /// Leaves TransactionInfo null.
        /// </summary>
        public UndoTransactionEvent( bool open )
        {
            Open = open;
        }

        public string TransactionInfo { get; set; }

        public bool Open { get; set; }
    }
}
