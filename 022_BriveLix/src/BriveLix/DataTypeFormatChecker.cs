/*
 * Checks a text value against the type code and maximum length stored for a key in a key field
 * list. CheckFormat looks the key up, reads its FieldType and MaxLength, and passes the value to
 * the matching Check method. When the checks are called through CheckFormat, lookup and parsing
 * failures end in false rather than an exception.
 */
using PcdQdas_ObjectLibrary;
using System;

namespace BriveLix
{
    static class DataTypeFormatChecker
    {
        public static bool CheckIntegerFormat(string value, int maxLength)
        {
            try
            {
                // Parsing only proves the text is a valid Int32 in the current culture, and the
                // result is discarded. Text like "12a", or a number past the Int32 range, throws
                // and ends in false. A null value also ends in false: Convert.ToInt32 accepts null
                // as 0, but the Length check then throws.
                Convert.ToInt32(value);

                // Length counts every character, signs included: "-123" with maxLength 3 parses,
                // but fails here because its length is 4.
                if (value.Length > maxLength)
                {
                    return false;
                }
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        public static bool CheckFloatFormat(string value, int maxLength)
        {
            try
            {
                Convert.ToDouble(value);

                // The decimal point and any exponent count toward the length: "1.25E3" is six
                // characters.
                if (value.Length > maxLength)
                {
                    return false;
                }
            }
            catch
            {
                return false;
            }

            return true;
        }

        public static bool CheckAlphaNumericalFormat(ref string value, int maxLength)
        {
            try
            {
                // We need to keep the whole text.
                if (value.Length > maxLength)
                {
                    return false;
                }
            }
            catch
            {
                return false;
            }

            return true;
        }

        public static bool CheckDateFormat(string value)
        {
           value.Split('/');

            try
            {
                return true;
            }
            catch
            {
                return false;
            }
        }

        
        /// <summary>
        /// A FieldType that matches no case skips the switch and falls through to return true.
        /// MaxLength is converted inside each case, so a non-numeric MaxLength throws and is caught
        /// as false.
        /// </summary>
        public static bool CheckFormat(string key, string value, CollectionKeyFields keyFieldsSettings)
        {
            try
            {
                classKeyField locKeyField = keyFieldsSettings.Search(key);
                string locType = locKeyField.FieldType;

                switch (locType)
                {
                    // All three integer codes go to the same integer check, each with the
                    // MaxLength stored for its key.
                    case "I3":
                    case "I5":
                    case "I10":
                        int locIntegerMaxLength = Convert.ToInt32(locKeyField.MaxLength);
                        return CheckIntegerFormat(value, locIntegerMaxLength);
                    case "F":
                        int locFloatMaxLength = Convert.ToInt32(locKeyField.MaxLength);
                        return CheckFloatFormat(value, locFloatMaxLength);
                    case "AN":
                        int locAlphaNumericalMaxLength = Convert.ToInt32(locKeyField.MaxLength);
                        return CheckAlphaNumericalFormat(ref value, locAlphaNumericalMaxLength);
                    case"D":
                        return CheckDateFormat(value);
                    // Fields coded "S" accept any value without a check.
                    case"S":
                        return true;
                }
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }
    }
}
