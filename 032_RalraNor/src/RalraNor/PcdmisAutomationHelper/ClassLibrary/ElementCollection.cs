using System;
using System.Collections.Generic;
using System.Linq;
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Class to collect the elements
    /// </summary>
    public class ElementCollection : List<Element>, ICloneable
    {
        /// <summary>
        /// Get an object which is the clone of the current element collection
        /// </summary>
        /// <returns>An object which is the clone of the current element collection</returns>
        public object Clone()
        {
            // Deep copy through the copy constructor, so each element is cloned and the copy
            // shares no Element objects with this collection.
            return new ElementCollection(this);
        }

        /// <summary>
        /// Constructor
        /// </summary>
        public ElementCollection()
        {

        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="elementCollection">A valid element collection to be cloned</param>
        public ElementCollection(ElementCollection elementCollection)
        {
            // this is a copy constructor
            // clear the storage collection
            this.Clear();
            // loop through the items in the element collection to clone
            foreach (Element e in elementCollection)
            {
                // Each element clones itself through its own override, so the copy keeps the
                // derived type (Move, ClampValue and so on).
                this.Add((Element)e.Clone());
            }
        }

        /// <summary>
        /// Returns the matching elements themselves, not clones, so changes to them show in this
        /// collection too. The ID match ignores case, and no match gives an empty collection.
        /// </summary>
        public ElementCollection filterByID(string id)
        {
            ElementCollection eCol = new ElementCollection();
            foreach (Element e in this)
            {
                if (string.Compare(e.ID, id, true) == 0)
                    eCol.Add(e);
            }
            return eCol;
        }


        /// <summary>
        /// First throws InvalidOperationException when no element has the given UID. The match
        /// ignores case, and if UIDs repeat only the first match is returned.
        /// </summary>
        public Element filterByUniqueID(string uid)
        {
            Element e = this.First(item => string.Compare(item.UID, uid, true) == 0);
            return e;
        }


        /// <summary>
        /// IsAssignableFrom also matches derived types, so filtering on a base type returns every
        /// element of a subclass as well.
        /// </summary>
        public ElementCollection filterByType(System.Type type)
        {
            ElementCollection eCol = new ElementCollection();
            foreach (Element e in this)
            {
                if (type.IsAssignableFrom(e.GetType()) == true)
                    eCol.Add(e);
            }
            return eCol;
        }
    }
}
