/*
 * A string list with case-insensitive element-wise equality and element-by-element cloning; it
 * holds the SRC_EXPR parameters of CustomReport and Form.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class CommandParams : List<string>, IComparable, ICloneable
    {

        /// <summary>
        /// Returns 0 only when the counts match and each pair is equal ignoring case, e.g.
        /// ["A","b"] vs ["a","B"] gives 0; any mismatch, or a non-CommandParams argument, gives -1.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (!(obj is CommandParams))
                return -1;
            CommandParams cvo = obj as CommandParams;
            if (this.Count != cvo.Count)
                return -1;
            for (int i = 0; i < cvo.Count; i++)
            {
                if (string.Compare(this[i], cvo[i], true) != 0)
                    return -1;
            }
            return 0;
        }

        public object Clone()
        {
            CommandParams retVal = new CommandParams();
            foreach (string val in this) {
                retVal.Add(val);
            }
            return retVal;
        }
    }
}
