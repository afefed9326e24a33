/*
 * Records registry values as they are changed so they can be written back later, keeping each key
 * with whatever the write call returned in one list.
 */
using PcDmisDispatcher.Interfaces;
using System.Collections.Generic;

namespace PcDmisDispatcher.SharedUtilities
{
    public class RegistrySettings : IRegistrySettings
    {
        private List<Item> Items { get; set; }
        private RegistryInfo RegistryInfo { get; set; }


        private class Item
        {
            public string Key { get; set; }

            public object Value { get; set; }
        }

        private CurrentRegistryInfo CurrentRegistryInfo { get; set; }


        /// <summary>
        /// A subkey containing WOW6432Node gets a RegistryInfo and any other gets a
        /// CurrentRegistryInfo; only that one exists, so set and restore suit the first case and
        /// the CurrentUser pair the second.
        /// </summary>
        public RegistrySettings(string subKey)
        {
            if (subKey.Contains("WOW6432Node"))
            {
                RegistryInfo = new RegistryInfo(subKey);
                Items = new List<Item>();
            }
            else
            {
                CurrentRegistryInfo = new CurrentRegistryInfo(subKey);
                Items = new List<Item>();
            }
        }

        public void set(string key, object newValue)
        {
            Items.Add(new Item() { Key = key, Value = RegistryInfo.write(key, newValue) });
        }
        /// <summary>
        /// Writes stored values back in the order they were set, skipping null ones.
        /// </summary>
        public void restore()
        {
            Items.ForEach(r => { if (r.Value != null) RegistryInfo.write(r.Key, r.Value); });
        }

        public void CurrentUserset(string key, object newValue)
        {
            Items.Add(new Item() { Key = key, Value = CurrentRegistryInfo.CurrentUserwrite(key, newValue) });
        }
        public void CurrentUserrestore()
        {
            Items.ForEach(r => { if (r.Value != null) CurrentRegistryInfo.CurrentUserwrite(r.Key, r.Value); });
        }
    }
}
