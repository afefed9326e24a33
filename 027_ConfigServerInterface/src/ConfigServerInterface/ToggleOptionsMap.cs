/*
 * Caches toggle option lists per parameter type in a static dictionary. Each entry is filled on
 * first request from StrategyRepositoryXml or StrategyRepository, chosen by startFromXML, which
 * every StrategyRepositoryXml constructor sets to true. GetIndex turns an option string into its
 * position in the cached list.
 */
using System;
using System.Collections.Generic;

using EnumStrings;

namespace ConfigServerInterface
{
    public static class ToggleOptionsMap
    {
        public static IStrategyRepository repo = null;

        public static bool startFromXML = true;

        public static Dictionary<EnumTypes.ParameterTypeEnum, List<string>> map = new Dictionary<EnumTypes.ParameterTypeEnum, List<string>>();

        /// <summary>
        /// A cache miss populates the key first, so the lookup below always finds it; a type with
        /// no options is cached as an empty list.
        /// </summary>
        public static List<string> Get(EnumTypes.ParameterTypeEnum parameterType)
        {
            if (!map.ContainsKey(parameterType))
            {
                PopulateKey(parameterType);
            }
            return map[parameterType];
        }

        private static void PopulateKey(EnumTypes.ParameterTypeEnum parameterType)
        {
            if (startFromXML)
            {
                // A new repository is built on each cache miss, which reruns its directory and
                // registry logic and resets the shared static directory path.
                StrategyRepositoryXml srXml = new StrategyRepositoryXml();
                List<string> options = srXml.GetToggleOptions(parameterType);
                map[parameterType] = options;

            }
            else
            {
                StrategyRepository sr = new StrategyRepository();
                string pt = ParameterStrings.Instance.String(parameterType);
                List<string> options = sr.GetToggleOptions(pt);
                map[parameterType] = options;
            }
        }

        public static int GetIndex(EnumTypes.ParameterTypeEnum parameterType, string option)
        {
            // Returns -1 when the option is absent, and the match is exact. Example: Get(Override)
            // yields Auto, Global, Custom, so GetIndex(Override, "Global") is 1.
            return Get(parameterType).FindIndex(a => a == option);
        }
    }
}
