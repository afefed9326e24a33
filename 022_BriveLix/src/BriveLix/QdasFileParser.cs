/*
 * Reads a text file of key/value lines into one dictionary of part data and a set of
 * per-characteristic dictionaries. Parse clears both collections and then splits each non-empty
 * line with ParseLine. Keys beginning with K1 go to PartData. K0100 sets the highest
 * characteristic number accepted. Other keys are stored in CharacteristicDataList under the number
 * after the slash. A repeated key overwrites the earlier value.
 */
namespace BriveLix
{
    using System;
    using System.Collections.Generic;
    using System.Text;
    using System.IO;
    using PcdQdas_ObjectLibrary;

    public class QdasFileParser
    {
        public Dictionary<string, string> PartData { get; } = new Dictionary<string, string>();
        /// <summary>
        /// The outer key is the number after the slash, for example 3 in "K2001/3". Lines without a
        /// slash are stored under -1.
        /// </summary>
        public Dictionary<int,Dictionary<string,string>> CharacteristicDataList { get; } = new Dictionary<int, Dictionary<string, string>>();

        public void Parse(string fileName)
        {
            // reset first
            PartData.Clear();
            CharacteristicDataList.Clear();

            StreamReader sr = new StreamReader(fileName, Encoding.Default);
            // This starts at 0, so characteristic lines with a positive number are dropped until a
            // K0100 line raises the limit. K0100 must therefore come before them.
            int valueId = 0;
            try
            {
                while (!sr.EndOfStream)
                {
                    string line = sr.ReadLine();
                    if (string.IsNullOrEmpty(line))
                        continue;

                    // Lines that cannot be split into key and value are skipped without notice.
                    if (ParseLine(line, out string key, out int number, out string value))
                    {
                        if (isK0100(key))
                        {
                            valueId = Convert.ToInt32(value);
                        }
                        else
                        {
                            if (isPartKey(key))
                            {
                                if (!PartData.ContainsKey(key))
                                    PartData.Add(key, value);
                                else
                                    PartData[key] = value;
                            }
                            else
                            {
                                // Lines without a slash have number -1, so they always pass this
                                // check.
                                if (number <= valueId)
                                {
                                    Dictionary<string, string> valueData;
                                    if (!CharacteristicDataList.ContainsKey(number))
                                    {
                                        valueData = new Dictionary<string, string>();
                                        CharacteristicDataList.Add(number, valueData);
                                    }
                                    else
                                        valueData = CharacteristicDataList[number];

                                    if (!valueData.ContainsKey(key))
                                        valueData.Add(key, value);
                                    else
                                        valueData[key] = value;
                                }
                            }
                        }
                    }                   
                }
            }
            finally
            {
                sr.Close();
            }
        }

        private static bool ParseLine(string line, out string key, out int number, out string value)
        {            
            number = 0;
            key = "";
            value = "";
            try
            {
                // The key and value are separated by the first space after trimming. A line with
                // no space makes Substring throw, and the catch returns false. Example: "K2001/3
                // Diameter" gives key "K2001", number 3 and value "Diameter".
                int index = line.Trim().IndexOf(' ');
                string leftPart = line.Trim().Substring(0, index);
                string rightPart = line.Trim().Substring(index);
                string[] parts = leftPart.Split('/');
                key = parts[0].Trim();
                if (parts.Length > 1)
                    number = Convert.ToInt32(parts[1].Trim());
                else
                    number = -1;
                value = rightPart.Trim();
                return true;
            }
            catch
            {
                return false;
            }
        }

        private static bool isK0100(string key)
        {
            return key == "K0100";
        }

        private static bool isPartKey(string key)
        {
            // This is an ordinal prefix check, so "K1001" counts as part data but "k1001" does
            // not.
            return key.IndexOf("K1", StringComparison.Ordinal) == 0;
        }


    }
}
