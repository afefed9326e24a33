using System;
using System.Linq;

namespace PcdQdas_ObjectLibrary
{
    /// <summary>
    /// This class contains information about WELDETRO-Configuration-KeyFields.
    /// </summary>
    /// 
    [Serializable]
    public class classKeyField : ICloneable, IComparable
    {
        #region Inner enums
        /// <summary>
        /// enumDataTyp enumerates all possible data types to a key
        /// </summary>
        public enum EnumDataType
        {
            I3,
            I5,
            I10,
            F,
            D,
            AN,
            S
        }

        /// <summary>
        /// enumWhereFromValues enumerates all possible origins of field content
        /// </summary>
        public enum EnumWhereFromValues
        {
            SYST,	// System value
            TRACE,	// Trace information as stored in the ALOK-Tracefile.
            QDAS_CFG,
            RUNTIME_XML,
            UI_1,
            UI_2,
            UI_3,
            PCD_DIM,    // from PCD (new)
            PCD_HEADER, // from PCD (new)
            PCD_COMMENT, // from PCD (new)
            RENVATEC         // from RENVATEC
        }
        #endregion
        #region Public Variables + Methods

        public string Key { get; set; }
        public string FieldType { get; set; }
        public string FieldName { get; set; }
        public string CustomFieldName { get; set; }
        public string MaxLength { get; set; }
        public string WhereFrom { get; set; }
        public string Catalog { get; set; }

        public bool Status { get; set; }
        public bool Mandatory { get; set; }
        public bool PredefinedValue { get; set; }
        public bool Persistence { get; set; }
        #endregion

        #region Constructors
        public classKeyField()
        {
        }

        /// <summary>
        /// Persistence is not a parameter and keeps its default of false; Clone sets it separately.
        /// </summary>
        public classKeyField(string key, string customFieldName, string catalog, string fieldName, string fieldType, bool mandatory, string maxLength, string whereFrom, bool preDefined, bool status)
        {
            Key = key;
            FieldType = fieldType;
            FieldName = fieldName;
            CustomFieldName = customFieldName;
            MaxLength = maxLength;
            WhereFrom = whereFrom;
            Status = status;
            Mandatory = mandatory;
            Catalog = catalog;
            PredefinedValue = preDefined;

        }

        #endregion
        #region IClonable, IComparable
        public object Clone()
        {
            return new classKeyField(Key, CustomFieldName, Catalog, FieldName, FieldType, Mandatory, MaxLength, WhereFrom, PredefinedValue, Status) { Persistence = Persistence };
        }

        /// <summary>
        /// Only equality is expressed (0 or -1). Persistence is compared here, and Clone copies it,
        /// so a clone compares equal to its source.
        /// </summary>
        public int CompareTo(object obj)
        {
            classKeyField keyField = obj as classKeyField;
            if (keyField == null)
                return -1;

            if (Key != keyField.Key || FieldType != keyField.FieldType || MaxLength != keyField.MaxLength || FieldName != keyField.FieldName || CustomFieldName != keyField.CustomFieldName || Status != keyField.Status || Mandatory != keyField.Mandatory || PredefinedValue != keyField.PredefinedValue || Catalog != keyField.Catalog || WhereFrom != keyField.WhereFrom || Persistence != keyField.Persistence)
                return -1;

            return 0;
        }

        public override bool Equals(object obj)
        {
            return (CompareTo(obj) == 0);
        }
        /// <summary>
        /// This falls back to reference hashing, so two objects that are Equal can still have
        /// different hash codes in hashed collections.
        /// </summary>
        public override int GetHashCode()
        {
            return base.GetHashCode();
        }
        #endregion
    }
}
