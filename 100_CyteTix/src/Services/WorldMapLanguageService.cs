/*
 * Maps three-letter ISO codes to a Continent value, then uses the continent of the machine's
 * current region to pick a fallback English culture. GetContinentFromRegion and
 * GetContinentFromCulture both feed one private switch table. The table upper-cases its input and
 * returns NorthAmerica for any code it does not list. GetValidCultureInfo keeps the caller's
 * culture when its de-tokenized URL is a well-formed absolute http or https address. Otherwise it
 * returns en-GB, en-US or en-SG depending on the region's continent.
 */
using System;
using System.Globalization;
using CyteTix.Extensions;

namespace CyteTix.Services
{
    public static class WorldMapLanguageService
    {
        /// <summary>
        /// Returns the continent for one code by exact match after upper-casing, so "usa" and "USA"
        /// both give NorthAmerica. A code with no case falls through to NorthAmerica at the end. A
        /// null argument throws from ToUpper before the switch is reached. The cases form one flat,
        /// loosely ordered table. C# rejects a repeated case label at compile time, so search the
        /// whole list before adding a code, because several entries sit away from their
        /// alphabetical neighbours.
        /// </summary>
        private static Continent GetContinentFromThreeISOLetter(string i_ThreeISOLetter)
        {
            switch (i_ThreeISOLetter.ToUpper())
            {
                // In the A codes, ATA goes to Antarctica and ARG to SouthAmerica, while ASM and
                // AUS go to Oceania. The rest split among Europe, Asia, NorthAmerica and Africa.
                case "AND":
                    return Continent.Europe;
                case "ARE":
                    return Continent.Asia;
                case "AFG":
                    return Continent.Asia;
                case "ATG":
                    return Continent.NorthAmerica;
                case "AIA":
                    return Continent.NorthAmerica;
                case "ALB":
                    return Continent.Europe;
                case "ARM":
                    return Continent.Asia;
                case "ANT":
                    return Continent.NorthAmerica;
                case "AGO":
                    return Continent.Africa;
                case "ATA":
                    return Continent.Antarctica;
                case "ARG":
                    return Continent.SouthAmerica;
                case "ASM":
                    return Continent.Oceania;
                case "AUT":
                    return Continent.Europe;
                case "AUS":
                    return Continent.Oceania;
                case "ABW":
                    return Continent.NorthAmerica;
                case "ALA":
                    return Continent.Europe;
                case "AZE":
                    return Continent.Asia;
                // Among the B codes, BVT is the one Antarctica entry and BOL and BRA are the
                // SouthAmerica ones. BLM, BES, BMU and BHS go to NorthAmerica along with BLZ and
                // BRB.
                case "BIH":
                    return Continent.Europe;
                case "BRB":
                    return Continent.NorthAmerica;
                case "BGD":
                    return Continent.Asia;
                case "BEL":
                    return Continent.Europe;
                case "BFA":
                    return Continent.Africa;
                case "BGR":
                    return Continent.Europe;
                case "BHR":
                    return Continent.Asia;
                case "BDI":
                    return Continent.Africa;
                case "BEN":
                    return Continent.Africa;
                case "BLM":
                    return Continent.NorthAmerica;
                case "BMU":
                    return Continent.NorthAmerica;
                case "BRN":
                    return Continent.Asia;
                case "BOL":
                    return Continent.SouthAmerica;
                case "BES":
                    return Continent.NorthAmerica;
                case "BRA":
                    return Continent.SouthAmerica;
                case "BHS":
                    return Continent.NorthAmerica;
                case "BTN":
                    return Continent.Asia;
                case "BVT":
                    return Continent.Antarctica;
                case "BWA":
                    return Continent.Africa;
                case "BLR":
                    return Continent.Europe;
                case "BLZ":
                    return Continent.NorthAmerica;
                // In the C codes, CCK goes to Asia but CXR and COK go to Oceania, and CYP goes to
                // Europe. SCG is filed here among the C codes rather than with the S codes.
                case "CAN":
                    return Continent.NorthAmerica;
                case "CCK":
                    return Continent.Asia;
                case "COD":
                    return Continent.Africa;
                case "CAF":
                    return Continent.Africa;
                case "COG":
                    return Continent.Africa;
                case "CHE":
                    return Continent.Europe;
                case "CIV":
                    return Continent.Africa;
                case "COK":
                    return Continent.Oceania;
                case "CHL":
                    return Continent.SouthAmerica;
                case "CMR":
                    return Continent.Africa;
                case "CHN":
                    return Continent.Asia;
                case "COL":
                    return Continent.SouthAmerica;
                case "CRI":
                    return Continent.NorthAmerica;
                case "SCG":
                    return Continent.Europe;
                case "CUB":
                    return Continent.NorthAmerica;
                case "CPV":
                    return Continent.Africa;
                case "CUW":
                    return Continent.NorthAmerica;
                case "CXR":
                    return Continent.Oceania;
                case "CYP":
                    return Continent.Europe;
                case "CZE":
                    return Continent.Europe;
                // EGY and ESH go to Africa. ECU is the only SouthAmerica code among the D and E
                // entries, and DMA and DOM go to NorthAmerica.
                case "DEU":
                    return Continent.Europe;
                case "DJI":
                    return Continent.Africa;
                case "DNK":
                    return Continent.Europe;
                case "DMA":
                    return Continent.NorthAmerica;
                case "DOM":
                    return Continent.NorthAmerica;
                case "DZA":
                    return Continent.Africa;
                case "ECU":
                    return Continent.SouthAmerica;
                case "EST":
                    return Continent.Europe;
                case "EGY":
                    return Continent.Africa;
                case "ESH":
                    return Continent.Africa;
                case "ERI":
                    return Continent.Africa;
                case "ESP":
                    return Continent.Europe;
                case "ETH":
                    return Continent.Africa;
                // FLK, GUF and GUY go to SouthAmerica, GRL and GLP to NorthAmerica, GEO to Asia,
                // and FJI, FSM and GUM to Oceania. SGS, filed among the G codes, goes to
                // Antarctica.
                case "FIN":
                    return Continent.Europe;
                case "FJI":
                    return Continent.Oceania;
                case "FLK":
                    return Continent.SouthAmerica;
                case "FSM":
                    return Continent.Oceania;
                case "FRO":
                    return Continent.Europe;
                case "FRA":
                    return Continent.Europe;
                case "GAB":
                    return Continent.Africa;
                case "GBR":
                    return Continent.Europe;
                case "GRD":
                    return Continent.NorthAmerica;
                case "GEO":
                    return Continent.Asia;
                case "GUF":
                    return Continent.SouthAmerica;
                case "GGY":
                    return Continent.Europe;
                case "GHA":
                    return Continent.Africa;
                case "GIB":
                    return Continent.Europe;
                case "GRL":
                    return Continent.NorthAmerica;
                case "GMB":
                    return Continent.Africa;
                case "GIN":
                    return Continent.Africa;
                case "GLP":
                    return Continent.NorthAmerica;
                case "GNQ":
                    return Continent.Africa;
                case "GRC":
                    return Continent.Europe;
                case "SGS":
                    return Continent.Antarctica;
                case "GTM":
                    return Continent.NorthAmerica;
                case "GUM":
                    return Continent.Oceania;
                case "GNB":
                    return Continent.Africa;
                case "GUY":
                    return Continent.SouthAmerica;
                // HMD goes to Antarctica. IOT is grouped with Asia, as are HKG, IDN, ISR and IRN.
                case "HKG":
                    return Continent.Asia;
                case "HMD":
                    return Continent.Antarctica;
                case "HND":
                    return Continent.NorthAmerica;
                case "HRV":
                    return Continent.Europe;
                case "HTI":
                    return Continent.NorthAmerica;
                case "HUN":
                    return Continent.Europe;
                case "IDN":
                    return Continent.Asia;
                case "IRL":
                    return Continent.Europe;
                case "ISR":
                    return Continent.Asia;
                case "IMN":
                    return Continent.Europe;
                case "IND":
                    return Continent.Asia;
                case "IOT":
                    return Continent.Asia;
                case "IRQ":
                    return Continent.Asia;
                case "IRN":
                    return Continent.Asia;
                case "ISL":
                    return Continent.Europe;
                case "ITA":
                    return Continent.Europe;
                // COM, PRK and CYM also sit in this block: COM goes to Africa, PRK to Asia and CYM
                // to NorthAmerica. KIR is the only Oceania code here.
                case "JEY":
                    return Continent.Europe;
                case "JAM":
                    return Continent.NorthAmerica;
                case "JOR":
                    return Continent.Asia;
                case "JPN":
                    return Continent.Asia;
                case "KEN":
                    return Continent.Africa;
                case "KGZ":
                    return Continent.Asia;
                case "KHM":
                    return Continent.Asia;
                case "KIR":
                    return Continent.Oceania;
                case "COM":
                    return Continent.Africa;
                case "KNA":
                    return Continent.NorthAmerica;
                case "PRK":
                    return Continent.Asia;
                case "KOR":
                    return Continent.Asia;
                case "KWT":
                    return Continent.Asia;
                case "CYM":
                    return Continent.NorthAmerica;
                case "KAZ":
                    return Continent.Asia;
                // All L codes map to Asia, Europe, Africa or NorthAmerica. LCA is the only
                // NorthAmerica one, and LBR, LSO and LBY go to Africa.
                case "LAO":
                    return Continent.Asia;
                case "LBN":
                    return Continent.Asia;
                case "LCA":
                    return Continent.NorthAmerica;
                case "LIE":
                    return Continent.Europe;
                case "LKA":
                    return Continent.Asia;
                case "LBR":
                    return Continent.Africa;
                case "LSO":
                    return Continent.Africa;
                case "LTU":
                    return Continent.Europe;
                case "LUX":
                    return Continent.Europe;
                case "LVA":
                    return Continent.Europe;
                case "LBY":
                    return Continent.Africa;
                // In the M codes, MHL and MNP go to Oceania and MAF, MTQ, MSR and MEX go to
                // NorthAmerica. MYT is not in this block; it sits near the end, next to the Z
                // codes.
                case "MAR":
                    return Continent.Africa;
                case "MCO":
                    return Continent.Europe;
                case "MDA":
                    return Continent.Europe;
                case "MNE":
                    return Continent.Europe;
                case "MAF":
                    return Continent.NorthAmerica;
                case "MDG":
                    return Continent.Africa;
                case "MHL":
                    return Continent.Oceania;
                case "MKD":
                    return Continent.Europe;
                case "MLI":
                    return Continent.Africa;
                case "MMR":
                    return Continent.Asia;
                case "MNG":
                    return Continent.Asia;
                case "MAC":
                    return Continent.Asia;
                case "MNP":
                    return Continent.Oceania;
                case "MTQ":
                    return Continent.NorthAmerica;
                case "MRT":
                    return Continent.Africa;
                case "MSR":
                    return Continent.NorthAmerica;
                case "MLT":
                    return Continent.Europe;
                case "MUS":
                    return Continent.Africa;
                case "MDV":
                    return Continent.Asia;
                case "MWI":
                    return Continent.Africa;
                case "MEX":
                    return Continent.NorthAmerica;
                case "MYS":
                    return Continent.Asia;
                case "MOZ":
                    return Continent.Africa;
                // NCL, NFK, NRU, NIU and NZL go to Oceania. NIC is the only NorthAmerica code
                // among the N entries.
                case "NAM":
                    return Continent.Africa;
                case "NCL":
                    return Continent.Oceania;
                case "NER":
                    return Continent.Africa;
                case "NFK":
                    return Continent.Oceania;
                case "NGA":
                    return Continent.Africa;
                case "NIC":
                    return Continent.NorthAmerica;
                case "NLD":
                    return Continent.Europe;
                case "NOR":
                    return Continent.Europe;
                case "NPL":
                    return Continent.Asia;
                case "NRU":
                    return Continent.Oceania;
                case "NIU":
                    return Continent.Oceania;
                case "NZL":
                    return Continent.Oceania;
                // PER and PRY go to SouthAmerica, while PYF, PNG, PCN and PLW go to Oceania. SPM,
                // filed among the P codes, goes to NorthAmerica.
                case "OMN":
                    return Continent.Asia;
                case "PAN":
                    return Continent.NorthAmerica;
                case "PER":
                    return Continent.SouthAmerica;
                case "PYF":
                    return Continent.Oceania;
                case "PNG":
                    return Continent.Oceania;
                case "PHL":
                    return Continent.Asia;
                case "PAK":
                    return Continent.Asia;
                case "POL":
                    return Continent.Europe;
                case "SPM":
                    return Continent.NorthAmerica;
                case "PCN":
                    return Continent.Oceania;
                case "PRI":
                    return Continent.NorthAmerica;
                case "PSE":
                    return Continent.Asia;
                case "PRT":
                    return Continent.Europe;
                case "PLW":
                    return Continent.Oceania;
                case "PRY":
                    return Continent.SouthAmerica;
                // RUS maps to Europe as a whole. A machine whose region yields that code therefore
                // gets en-GB as its fallback in GetValidCultureInfo. SRB is filed here between ROU
                // and RUS.
                case "QAT":
                    return Continent.Asia;
                case "REU":
                    return Continent.Africa;
                case "ROU":
                    return Continent.Europe;
                case "SRB":
                    return Continent.Europe;
                case "RUS":
                    return Continent.Europe;
                case "RWA":
                    return Continent.Africa;
                // SUR is the only SouthAmerica code among the S entries and SLB the only Oceania
                // one. SGP goes to Asia, so that region's fallback is en-SG.
                case "SAU":
                    return Continent.Asia;
                case "SLB":
                    return Continent.Oceania;
                case "SYC":
                    return Continent.Africa;
                case "SDN":
                    return Continent.Africa;
                case "SWE":
                    return Continent.Europe;
                case "SGP":
                    return Continent.Asia;
                case "SHN":
                    return Continent.Africa;
                case "SVN":
                    return Continent.Europe;
                case "SJM":
                    return Continent.Europe;
                case "SVK":
                    return Continent.Europe;
                case "SLE":
                    return Continent.Africa;
                case "SMR":
                    return Continent.Europe;
                case "SEN":
                    return Continent.Africa;
                case "SOM":
                    return Continent.Africa;
                case "SUR":
                    return Continent.SouthAmerica;
                case "SSD":
                    return Continent.Africa;
                case "STP":
                    return Continent.Africa;
                case "SLV":
                    return Continent.NorthAmerica;
                case "SXM":
                    return Continent.NorthAmerica;
                case "SYR":
                    return Continent.Asia;
                case "SWZ":
                    return Continent.Africa;
                // TUR maps to Asia as a whole, giving en-SG as its fallback. ATF, filed among the
                // T codes, goes to Antarctica, and TKL, TON and TUV go to Oceania.
                case "TCA":
                    return Continent.NorthAmerica;
                case "TCD":
                    return Continent.Africa;
                case "ATF":
                    return Continent.Antarctica;
                case "TGO":
                    return Continent.Africa;
                case "THA":
                    return Continent.Asia;
                case "TJK":
                    return Continent.Asia;
                case "TKL":
                    return Continent.Oceania;
                case "TKM":
                    return Continent.Asia;
                case "TUN":
                    return Continent.Africa;
                case "TON":
                    return Continent.Oceania;
                case "TUR":
                    return Continent.Asia;
                case "TTO":
                    return Continent.NorthAmerica;
                case "TUV":
                    return Continent.Oceania;
                case "TWN":
                    return Continent.Asia;
                case "TZA":
                    return Continent.Africa;
                // USA is the code a United States region produces, so it reaches NorthAmerica
                // here, which matches the default below.
                case "UKR":
                    return Continent.Europe;
                case "UGA":
                    return Continent.Africa;
                case "UMI":
                    return Continent.Oceania;
                case "USA":
                    return Continent.NorthAmerica;
                case "URY":
                    return Continent.SouthAmerica;
                case "UZB":
                    return Continent.Asia;
                // VEN is the only SouthAmerica code in this block. VUT, WLF and WSM go to Oceania.
                case "VAT":
                    return Continent.Europe;
                case "VCT":
                    return Continent.NorthAmerica;
                case "VEN":
                    return Continent.SouthAmerica;
                case "VGB":
                    return Continent.NorthAmerica;
                case "VIR":
                    return Continent.NorthAmerica;
                case "VNM":
                    return Continent.Asia;
                case "VUT":
                    return Continent.Oceania;
                case "WLF":
                    return Continent.Oceania;
                case "WSM":
                    return Continent.Oceania;
                // MYT is filed here beside the Z codes and goes to Africa, and XKX goes to Europe.
                case "XKX":
                    return Continent.Europe;
                case "YEM":
                    return Continent.Asia;
                case "MYT":
                    return Continent.Africa;
                case "ZAF":
                    return Continent.Africa;
                case "ZMB":
                    return Continent.Africa;
                case "ZWE":
                    return Continent.Africa;
            }

            // The default for every unlisted code. This means an unknown code selects the en-US
            // fallback.
            return Continent.NorthAmerica;
        }

        /// <summary>
        /// Passes the culture's three-letter ISO language name through the same table of region
        /// codes. A name that equals a listed code gets that code's continent; for example, "deu"
        /// becomes "DEU" and gives Europe. Every other name gives NorthAmerica.
        /// </summary>
        public static Continent GetContinentFromCulture(CultureInfo i_CurrentCulture)
        {
            return GetContinentFromThreeISOLetter(i_CurrentCulture.ThreeLetterISOLanguageName);
        }

        /// <summary>
        /// The region's three-letter name is looked up directly; for example, a region of "USA"
        /// gives NorthAmerica.
        /// </summary>
        public static Continent GetContinentFromRegion(RegionInfo i_CurrentRegion)
        {
            return GetContinentFromThreeISOLetter(i_CurrentRegion.ThreeLetterISORegionName);
        }

        /// <summary>
        /// Only parses the string; nothing is requested over the network. A relative path or a
        /// scheme other than http or https gives false.
        /// </summary>
        private static bool IsUrlAvailable(string i_Url)
        {
            return Uri.TryCreate(i_Url, UriKind.Absolute, out var uriResult)
                   && (uriResult.Scheme == Uri.UriSchemeHttps || uriResult.Scheme == Uri.UriSchemeHttp);
        }

        /// <summary>
        /// Example: with the machine region mapping to Europe, a string that passes the URL check
        /// returns i_CurrentCulture unchanged, and one that fails returns en-GB.
        /// </summary>
        public static CultureInfo GetValidCultureInfo(string i_TokenizedUrl, CultureInfo i_CurrentCulture)
        {
            // The check applies to the string DeTokenize returns for i_CurrentCulture, not to the
            // raw tokenized template.
            var urlString = i_TokenizedUrl.DeTokenize(i_CurrentCulture);
            // The fallback depends on the machine's current region, not on i_CurrentCulture.
            switch (GetContinentFromRegion(RegionInfo.CurrentRegion))
            {
                case Continent.Europe:
                case Continent.Africa:
                    return IsUrlAvailable(urlString) ? i_CurrentCulture : new CultureInfo("en-GB");
                case Continent.NorthAmerica:
                case Continent.SouthAmerica:
                    return IsUrlAvailable(urlString) ? i_CurrentCulture : new CultureInfo("en-US");
                case Continent.Asia:
                case Continent.Oceania:
                case Continent.Antarctica:
                    return IsUrlAvailable(urlString) ? i_CurrentCulture : new CultureInfo("en-SG");
            }

            // Reached only for Continent values not named in the cases above.
            return new CultureInfo("en-US");
        }
    }
}
