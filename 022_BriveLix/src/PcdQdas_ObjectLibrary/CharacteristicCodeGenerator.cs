/*
 * Normalizes a ten-character characteristic code made of one feature letter, a four-character
 * feature number, a two-character characteristic type, one process-step character and a
 * two-character measurement location. UpdateCharacteristicType cuts the code to ten characters and
 * parses each segment into the private fields with the Get methods. CreateCharacteristicCode then
 * writes those fields back out in the same order, putting underscores where a segment parsed to
 * None or came out empty. GetFeatureDescription turns the same feature letters into display text.
 */
using System;

namespace PcdQdas_ObjectLibrary
{
    public class CharacteristicCodeGenerator
    {
        /// <summary>
        /// These fields hold the parsed segments of the last code given to
        /// UpdateCharacteristicType. CreateCharacteristicCode reads them, so they are only
        /// meaningful between those two calls.
        /// </summary>
        FeatureEnum m_Feature;
        string m_FeatureNumber;
        CharacteristicTypeEnum m_CharacteristicType;
        ProcessStepEnum m_ProcessStep;
        string m_MeasurementLocation;
        /// <summary>
        /// These are the raw type characters. They are written out in place of a type that parsed
        /// to None, so digits or unknown pairs are kept. UpdateCharacteristicType overwrites the
        /// initial value before CreateCharacteristicCode reads it.
        /// </summary>
        string m_OriginalCharacteristicTypeString = "__";

        /// <summary>
        /// Reads only index 0, ignoring case. An unknown letter yields None, which
        /// CreateCharacteristicCode writes as a single underscore. An empty code makes Substring
        /// throw.
        /// </summary>
        public FeatureEnum GetFeature(string charCode)
        {
            FeatureEnum eFeature = FeatureEnum.C;
            switch (charCode.Substring(0, 1).ToUpper())
            {
                case "C":
                    eFeature = FeatureEnum.C;
                    break;
                case "D":
                    eFeature = FeatureEnum.D;
                    break;
                case "G":
                    eFeature = FeatureEnum.G;
                    break;
                case "H":
                    eFeature = FeatureEnum.H;
                    break;
                case "S":
                    eFeature = FeatureEnum.S;
                    break;
                case "P":
                    eFeature = FeatureEnum.P;
                    break;
                case "Q":
                    eFeature = FeatureEnum.Q;
                    break;
                case "V":
                    eFeature = FeatureEnum.V;
                    break;
                default:
                    eFeature = FeatureEnum.None;
                    break;
            }
            return eFeature;
        }
        /// <summary>
        /// Returns characters 1 to 4 as they are, without upper-casing them. A code shorter than
        /// ten characters gives an empty string.
        /// </summary>
        public string GetFeatureCode(string charCode)
        {
            string retStr = string.Empty;
            if (charCode.Length >= 10)
                retStr = charCode.Substring(1, 4);
            return retStr;
        }
        /// <summary>
        /// Needs at least seven characters. It checks whether characters 5 and 6 are two
        /// underscores, the placeholder for a type that is not set.
        /// </summary>
        public bool EmptyCharacteristicType(string charCode)
        {
            return charCode.Substring(5, 2).ToUpper() == "__";
        }
        /// <summary>
        /// Reads characters 5 and 6, so the code must hold at least seven characters. "AS" maps to
        /// _AS and the placeholder "__" maps to AD. UpdateCharacteristicType then replaces that AD
        /// with its own argument.
        /// </summary>
        public CharacteristicTypeEnum GetCharacteristicType(string CharCode)
        {
            CharacteristicTypeEnum eCharacteristicType = CharacteristicTypeEnum.AD;
            string strType = CharCode.Substring(5, 2).ToUpper();
            if(strType == "AS")
                eCharacteristicType = CharacteristicTypeEnum._AS;
            else
            {
                if (strType == "__")
                    eCharacteristicType = CharacteristicTypeEnum.AD;
                else
                {
                    // A member name yields that member, and anything else (digits included, which
                    // TryParse alone reads as a value) yields None. When None is returned,
                    // CreateCharacteristicCode writes the original two characters back out.
                    if (!Enum.TryParse(strType, out eCharacteristicType) || !Enum.IsDefined(typeof(CharacteristicTypeEnum), strType))
                        eCharacteristicType = CharacteristicTypeEnum.None;
                }
            }
            return eCharacteristicType;
        }
        /// <summary>
        /// Reads character 7, so the code needs at least eight characters. Only 1, 2, F, P and T
        /// are recognized. Anything else becomes None and is written back as an underscore, so the
        /// original character is not kept.
        /// </summary>
        public ProcessStepEnum GetProcessStep(string charCode)
        {
            ProcessStepEnum eProcessStep = ProcessStepEnum.F;
            switch (charCode.Substring(7, 1).ToUpper())
            {
                case "1":
                    eProcessStep = ProcessStepEnum._1;
                    break;
                case "2":
                    eProcessStep = ProcessStepEnum._2;
                    break;
                case "F":
                    eProcessStep = ProcessStepEnum.F;
                    break;
                case "P":
                    eProcessStep = ProcessStepEnum.P;
                    break;
                case "T":
                    eProcessStep = ProcessStepEnum.T;
                    break;
                default:
                    eProcessStep = ProcessStepEnum.None;
                    break;
            }
            return eProcessStep;
        }
        /// <summary>
        /// Returns characters 8 and 9 upper-cased, or an empty string for a code shorter than ten
        /// characters.
        /// </summary>
        public string GetMeasurementLocation(string charCode)
        {
            string retStr = string.Empty;
            if (charCode.Length >= 10)
                retStr = charCode.Substring(8, 2).ToUpper();
            return retStr;
        }
        /// <summary>
        /// Builds the code from the fields; when the fields come from a ten-character input, each
        /// branch adds back a segment of the same width. _AS, _1 and _2 are spelled out here
        /// because their member names carry a leading underscore that must not appear in the code.
        /// </summary>
        string CreateCharacteristicCode()
        {
            string retStr = string.Empty;
            if (m_Feature != FeatureEnum.None)
                retStr = retStr + m_Feature.ToString();
            else
                retStr = retStr + "_";

            if (!string.IsNullOrEmpty(m_FeatureNumber))
                retStr = retStr + m_FeatureNumber;
            else
                retStr = retStr + "____";

            if (m_CharacteristicType != CharacteristicTypeEnum.None)
            {
                if (m_CharacteristicType == CharacteristicTypeEnum._AS)
                    retStr = retStr + "AS";
                else
                    retStr = retStr + m_CharacteristicType.ToString();
            }
            else
                retStr = retStr + m_OriginalCharacteristicTypeString;

            if (m_ProcessStep != ProcessStepEnum.None)
            {
                if (m_ProcessStep == ProcessStepEnum._1)
                    retStr = retStr + "1";
                else if (m_ProcessStep == ProcessStepEnum._2)
                    retStr = retStr + "2";
                else
                    retStr = retStr + m_ProcessStep.ToString();
            }
            else
                retStr = retStr + "_";

            if (!string.IsNullOrEmpty(m_MeasurementLocation))
                retStr = retStr + m_MeasurementLocation.ToString();
            else
                retStr = retStr + "__";

            return retStr;
        }
        /// <summary>
        /// Rewrites charCode in place. A null code throws, and a code shorter than ten characters
        /// is cleared to empty. For example, "h1234__f01" with AD becomes "H1234ADF01".
        /// "X123412Q01" becomes "_123412_01", because X and Q are unknown and turn into
        /// underscores, while 12 parses to None and the raw pair is kept.
        /// </summary>
        public void UpdateCharacteristicType(CharacteristicTypeEnum charType, ref string charCode)
        {
            if (charCode.Length < 10)
            {
                charCode = string.Empty;
                return;
            }

            charCode = charCode.Substring(0, 10);   // To make sure only first 10 chars are used. In some case, charcode is more than 10 chars
            m_Feature = GetFeature(charCode);
            m_FeatureNumber = GetFeatureCode(charCode);
            m_CharacteristicType = GetCharacteristicType(charCode);
            m_OriginalCharacteristicTypeString = charCode.Substring(5, 2).ToUpper();   // Keep the original characteristic type
            // The argument applies only when the type slot holds the placeholder; a type already
            // in the code is kept. If charType is None, the placeholder itself is written back.
            if (this.EmptyCharacteristicType(charCode))
                m_CharacteristicType = charType;
            m_ProcessStep = GetProcessStep(charCode);
            m_MeasurementLocation = GetMeasurementLocation(charCode);
            charCode = CreateCharacteristicCode();
        }
        /// <summary>
        /// Description of the feature given by the first character of the code
        /// </summary>
        public string GetFeatureDescription(string charCode)
        {
            string retStr = string.Empty;
            // Uses the same letters as GetFeature. Any other first character leaves the result
            // empty, and an empty code makes Substring throw.
            switch (charCode.Substring(0, 1).ToUpper())
            {
                case "C":
                    retStr = "Counter Bore";
                    break;
                case "D":
                    retStr = "Datum";
                    break;
                case "G":
                    retStr = "Guide";
                    break;
                case "H":
                    retStr = "Hole";
                    break;
                case "S":
                    retStr = "Surface";
                    break;
                case "P":
                    retStr = "Pattern";
                    break;
                case "Q":
                    retStr = "Qualification";
                    break;
                case "V":
                    retStr = "Valve Seat";
                    break;
                default:
                    break;
            }

            return retStr;
        }
    }
}
