/*
 * Wraps a Guid as a key that compares by value and can be serialized with protobuf, Json.NET or
 * MessagePack. It converts to and from Guid implicitly, and BfKeyFactory hands out keys built on
 * fresh random Guids.
 */
using System;
using MessagePack;
using Newtonsoft.Json;
using ProtoBuf;

namespace LanreFen.BlueFire.Core.Data
{
    [Serializable, ProtoContract, JsonObject(MemberSerialization.OptIn), MessagePackObject]
    public class BfKey
    {
        public static BfKey Empty = new BfKey(Guid.Empty);

        /// <summary>
        /// The only state. The same field is protobuf tag 1, MessagePack key 0 and the sole
        /// opted-in JSON property, so changing any of these breaks reading data written earlier.
        /// </summary>
        [ProtoMember(1), JsonProperty, Key(0)]
        private readonly Guid _uniqueKey;

        [JsonConstructor]
        private BfKey()
        {
        }

        public BfKey(Guid key)
        {
            _uniqueKey = key;
        }

        public override int GetHashCode()
        {
            return _uniqueKey.GetHashCode();
        }

        public override bool Equals(object obj)
        {
            var otherKey = obj as BfKey;
            return otherKey != null && otherKey._uniqueKey == _uniqueKey;
        }

        public override string ToString()
        {
            return _uniqueKey.ToString();
        }

        public static implicit operator Guid(BfKey key)
        {
            // A null key converts to Guid.Empty, which is the same Guid that Empty holds.
            if(key == null)
                return Guid.Empty;
            return key._uniqueKey;
        }

        public static implicit operator BfKey(Guid g)
        {
            return new BfKey(g);
        }
    }

    public static class BfKeyFactory
    {
        public static BfKey Create()
        {
            return new BfKey(Guid.NewGuid());
        }
    }
}
