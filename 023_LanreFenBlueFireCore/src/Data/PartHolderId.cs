/*
 * Identifies a part holder by a name and a numeric Id. Equality and hashing depend on Id alone, so
 * Name plays no part in comparisons.
 */
using Newtonsoft.Json;
using System;

namespace LanreFen.BlueFire.Core.Data
{
    [Serializable]
    public class PartHolderId
    {
        [JsonConstructor]
        public PartHolderId()
        { }

        public PartHolderId(string name, int id)
        {
            Name = name;
            Id = id;
        }

        public string Name { get; set; }

        public int Id { get; set; }

        public override bool Equals(object obj)
        {
            if (obj is PartHolderId item)
            {
                // Compares the hash codes of the Ids, and an int's hash code is the value itself,
                // so ("A", 3) equals ("B", 3).
                return this.GetHashCode() == item.GetHashCode();
            }
            // Any other object, including null, falls to reference equality and so is unequal.
            return base.Equals(obj);
        }
        public override int GetHashCode()
        {
            return this.Id.GetHashCode();
        }

        public override string ToString()
        {
            return $"{Name}, {Id}";
        }
    }
}
