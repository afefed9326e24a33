/*
 * Maps characteristic type keys, which are decimal codes such as "1109" or frame keys such as
 * "FCF_3", to an icon name, and maps each icon name to WPF path-markup text. Lookups go through
 * the type table first and then, for path markup, through the icon table, so every icon name used
 * in the type table must also be an icon key. CreateImageFiles takes a different route: it walks
 * only the icon table and renders each path into a 64x64 PNG through savePathFiguresToPngFile,
 * keeping any file that already exists. Both tables are static readonly and built once when the
 * type initializes; no shown method changes them after that.
 */
using System.Runtime.CompilerServices;
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Windows.Media;
using System.Windows.Media.Imaging;

namespace ExcelFormReport.Models
{
    /// <summary>
    /// Static holder of the two lookup tables and the rendering constants, so every caller reads
    /// the same tables and no instance state exists.
    /// </summary>
    public static class CharacteristicTypeManager
    {

        #region private members 
        /// <summary>
        /// One entry of the type table. ImageName must match a key of ImageFileToPathDictionary
        /// exactly, including case, or GetTypePathGeometryFigures throws KeyNotFoundException for
        /// that type.
        /// </summary>
        private class CharacteristicTypeInfo
        {
            public string Description { get; set; }

            public string ImageName { get; set; }
        }

        /// <summary>
        /// Icon name to path markup. The keys do two jobs: they are the ImageName values referenced
        /// by the type table, and CreateImageFiles uses them as PNG base names, so "AngleDim"
        /// becomes AngleDim.png. The values are parsed by PathFigureCollectionConverter at render
        /// time, so a typo in one string only fails when that icon is rendered, not when the table
        /// loads. To add a new type, its icon must be added here before a type entry can point at
        /// it.
        /// </summary>
        private static readonly Dictionary<string, string> ImageFileToPathDictionary = new Dictionary<string, string>
            {
                { "AngleDim",
                    "M 22,20L 22,22L 1.99999,22L 7.99999,2L 10.2,2.00003L 4.8,20L 22,20 Z M 12.1208,14.1L 9.49997,9.08688L 14.5131,6.46608L 13.5996,9.38112C 17.3027,10.4965 20,13.9333 20,18L 18,18C 18,14.8295 15.8921,12.1513 13.0013,11.2903L 12.1208,14.1 Z " },

                { "DistanceDim",
                    "M 15,11L 8.99998,11L 8.99998,8.00001L 4.99998,12L 8.99998,16L 8.99998,13L 15,13L 15,16L 19,12L 15,8.00001L 15,11 Z M 1.99999,2.00001L 3.99999,2.00001L 3.99999,22L 1.99999,22L 1.99999,2.00001 Z M 20,2.00001L 22,2.00001L 22,22L 20,22L 20,2.00001 Z " },

                { "AngularityDim",
                    "M 22,20L 22,22L 1.99998,22L 7.99997,2L 10.2,2.00003L 4.79999,20L 22,20 Z " },

                { "CircularRunOutDim",
                    "M 15.5381,0.999996L 16.4,8.56684L 14.4091,7.96955L 10.2,22L 7.99998,22L 12.3908,7.36402L 10.6531,6.84268L 15.5381,0.999996 Z " },

                { "CircularityDim",
                    "M 12,2.00001C 17.5228,2.00001 22,6.47718 22,12C 22,17.5229 17.5229,22 12,22C 6.47717,22 2.00002,17.5229 2.00002,12C 2.00002,6.47718 6.47717,2.00001 12,2.00001 Z M 12,4.00002C 7.58174,4.00002 4,7.58176 4,12C 4,16.4183 7.58173,20 12,20C 16.4183,20 20,16.4183 20,12C 20,7.58176 16.4183,4.00002 12,4.00002 Z " },

                { "CoaxialityDim",
                    "M 11,0.999977L 13,0.999977L 13,2.04938C 17.7244,2.51844 21.4816,6.2756 21.9506,11L 23,11L 23,13L 21.9506,13C 21.4816,17.7244 17.7244,21.4816 13,21.9506L 13,23L 11,23L 11,21.9506C 6.27559,21.4816 2.51845,17.7244 2.04938,13L 0.999985,13L 0.999985,11L 2.04938,11C 2.51845,6.2756 6.27559,2.51844 11,2.04938L 11,0.999977 Z M 13,11L 15.8739,11C 15.5122,9.59441 14.4056,8.48783 13,8.12605L 13,11 Z M 13,13L 13,15.874C 14.4056,15.5122 15.5122,14.4056 15.8739,13L 13,13 Z M 11,13L 8.12599,13C 8.48776,14.4056 9.59438,15.5122 11,15.874L 11,13 Z M 11,11L 11,8.12604C 9.59438,8.48782 8.48776,9.5944 8.12599,11L 11,11 Z M 4.06187,11L 6.08293,11C 6.50446,8.48751 8.48747,6.50449 11,6.08298L 11,4.06192C 7.38127,4.51316 4.51312,7.38132 4.06187,11 Z M 11,19.9381L 11,17.9171C 8.48747,17.4955 6.50446,15.5125 6.08293,13L 4.06186,13C 4.51311,16.6187 7.38127,19.4869 11,19.9381 Z M 19.9381,13L 17.917,13C 17.4955,15.5125 15.5125,17.4955 13,17.917L 13,19.9381C 16.6187,19.4869 19.4868,16.6187 19.9381,13 Z M 13,4.06193L 13,6.08298C 15.5125,6.50449 17.4955,8.48752 17.917,11L 19.9381,11C 19.4868,7.38132 16.6187,4.51318 13,4.06193 Z " },

                { "ConcentricityDim",
                    "M 12,2.00001C 17.5228,2.00001 22,6.47718 22,12C 22,17.5229 17.5228,22 12,22C 6.47715,22 2,17.5229 2,12C 2,6.47718 6.47717,2.00001 12,2.00001 Z M 12,4.00002C 7.58173,4.00002 3.99999,7.58176 3.99999,12C 3.99999,16.4183 7.58172,20 12,20C 16.4183,20 20,16.4183 20,12C 20,7.58176 16.4183,4.00002 12,4.00002 Z M 12,6.00002C 15.3137,6.00002 18,8.6863 18,12C 18,15.3137 15.3137,18 12,18C 8.68628,18 5.99999,15.3137 5.99999,12C 5.99999,8.6863 8.68627,6.00002 12,6.00002 Z M 12,8.00003C 9.79083,8.00003 7.99998,9.79088 7.99998,12C 7.99998,14.2092 9.79084,16 12,16C 14.2091,16 16,14.2092 16,12C 16,9.79088 14.2091,8.00003 12,8.00003 Z " },

                { "CylindricityDim",
                    "M 2,22L 8,2.00001L 10.2,2.00004L 8.9973,6.00892C 9.9005,5.55535 10.9204,5.30002 12,5.30002C 14.4806,5.30002 16.6463,6.64806 17.8045,8.65154L 19.8,2.00004L 22,2.00002L 16,22L 13.8,22L 15.0026,17.9912C 14.0995,18.4447 13.0795,18.7 12,18.7C 9.51941,18.7 7.35368,17.3519 6.19543,15.3484L 4.19995,22L 2,22 Z M 11.9999,7.40004C 9.9839,7.40004 8.27075,8.69697 7.64934,10.502L 7.54419,10.8525C 7.45,11.2193 7.3999,11.6038 7.3999,12C 7.3999,14.5405 9.45943,16.6 11.9999,16.6C 14.0164,16.6 15.7299,15.3025 16.351,13.4967L 16.4553,13.149C 16.5497,12.7817 16.5999,12.3967 16.5999,12C 16.5999,9.45954 14.5404,7.40004 11.9999,7.40004 Z " },

                { "FlatnessDim",
                    "M 6,2.00001L 2,22L 18,22L 22,2.00001L 6,2.00001 Z M 16.2,20L 4.80002,20L 7.89999,4.00001L 19.3,4.00002L 16.2,20 Z " },

                { "LocationDim",
                    "M 9.07292,19L 9.07292,21L 3.07292,21L 3.07292,15L 5.07292,15L 5.07292,19L 9.07292,19 Z M 19.0729,15L 21.0729,15L 21.0729,21L 15.0729,21L 15.0729,19L 19.0729,19L 19.0729,15 Z M 9.07293,5.00001L 9.07293,3.00001L 3.07293,3L 3.07293,9L 5.07293,9L 5.07293,5L 9.07293,5.00001 Z M 19.0729,9.00002L 21.0729,9.00002L 21.0729,3.00002L 15.0729,3.00002L 15.0729,5.00002L 19.0729,5.00002L 19.0729,9.00002 Z M 11.0729,1.00002L 13.0729,1.00002L 13.0729,11L 23.0729,11L 23.0729,13L 13.0729,13L 13.0729,23L 11.0729,23L 11.0729,13L 1.07291,13L 1.07291,11L 11.0729,11L 11.0729,1.00002 Z " },

                { "KeyInDim",
                    "M 2.00006,2.00001L 22,2.00003L 22,22L 1.99994,22L 2.00006,2.00001 Z M 4.00003,4.00002L 3.99994,20L 19.9998,20.0001L 19.9999,4.00005L 4.00003,4.00002 Z M 13.5,18L 11.5001,18L 11.5001,8.99999C 10.9993,9.35245 10.0518,9.49997 9.00018,9.49997L 9.00018,7.49995C 10.5199,7.49995 11.2761,7.18723 11.5001,6.00001L 13.5001,6.00002L 13.5,18 Z " },

                { "ParallelismDim",
                    "M 22,2L 16,22L 13.8,22L 19.8,2.00002L 22,2 Z M 1.99998,22L 4.19998,22L 10.2,2.00002L 7.99998,2.00002L 1.99998,22 Z " },

                { "PerpendicularityDim",
                    "M 22,20L 22,22L 1.99998,22L 1.99998,20L 11,20L 11,2.00001L 13,2.00001L 13,20L 22,20 Z " },

                { "ProfileLineDim",
                    "M 12,6.99999C 17.5228,6.99999 22,11.4772 22,17L 20,17C 20,12.5817 16.4182,9.00001 12,9.00001C 7.58171,9.00001 3.99997,12.5817 3.99997,17L 2,17C 2,11.4772 6.47716,6.99999 12,6.99999 Z " },

                { "ProfileSurfaceDim",
                    "M 12,6.99998C 17.5229,6.99998 22,11.4771 22,17L 20,17L 4.00002,17L 2.00003,17C 2.00003,11.4771 6.4772,6.99998 12,6.99998 Z M 12,9.00001C 8.27234,9.00001 5.14013,11.5496 4.25204,15L 19.748,15C 18.8599,11.5496 15.7277,9.00001 12,9.00001 Z M 4,17L 4,16.9999 Z " },

                { "StraigthnessDim",
                    "M22,11v2H2V11Z" },

                { "SimmetryDim",
                    "M 22,11L 22,13L 1.99998,13L 1.99998,11L 22,11 Z M 19,5L 5,5L 5,7L 19,7L 19,5 Z M 5,19L 19,19L 19,17L 5,17L 5,19 Z " },

                { "TotalRunOutDim",
                    "M 9.33807,1.00001L 10.2,8.56685L 8.39261,8.02461L 4.8,20L 14.4,20L 18.1908,7.36404L 16.4531,6.8427L 21.3381,1.00002L 22.2,8.56686L 20.2091,7.96957L 16,22L 13.8,22L 4.19999,22L 4,22L 1.99999,22L 6.37427,7.41908L 4.45306,6.84269L 9.33807,1.00001 Z " },

                { "PositionDim",
                    "M 11,0.99999L 13,0.99999L 13,3.05493C 17.1716,3.51608 20.4839,6.8284 20.9451,11L 23,11L 23,13L 20.9451,13C 20.4839,17.1716 17.1716,20.4839 13,20.9451L 13,23L 11,23L 11,20.9451C 6.82839,20.4839 3.51608,17.1716 3.05492,13L 0.999981,13L 0.999981,11L 3.05492,11C 3.51607,6.82839 6.82838,3.51607 11,3.05493L 11,0.99999 Z M 13,11L 18.9291,11C 18.4906,7.93435 16.0657,5.50943 13,5.07091L 13,11 Z M 13,13L 13,18.9291C 16.0657,18.4906 18.4906,16.0657 18.9291,13L 13,13 Z M 11,13L 5.07088,13C 5.5094,16.0657 7.93431,18.4906 11,18.9291L 11,13 Z M 11,11L 11,5.0709C 7.93431,5.5094 5.50939,7.93432 5.07088,11L 11,11 Z " },

                { "ReadTemperature", "M 4.74999,2.00001C 3.83332,2.00001 3.08332,2.75001 3.08332,3.66668L 3.08332,17C 2.41665,17.5 1.99999,18.3333 1.99999,19.25C 1.99999,20.75 3.24999,22 4.74999,22C 6.33332,22 7.58332,20.75 7.58332,19.25C 7.58332,18.3333 7.16665,17.5833 6.41665,17L 6.41665,15.3333L 10.9167,15.3333L 10.9167,13.0833L 6.41665,13.0833L 6.41665,10.9167L 10.9167,10.9167L 10.9167,8.66668L 6.41665,8.66668L 6.41665,6.41668L 10.9167,6.41668L 10.9167,4.25001L 6.41665,4.25001L 6.41665,3.66668C 6.41665,2.75001 5.66665,2.00001 4.74999,2.00001M 18.5,17L 16,14.5L 16,16.3L 11,16.3L 11,17.7L 16,17.7L 16,19.5M 22,20.8889L 22,13.1111C 22,12.4235 21.5703,12 20.8889,12L 13.1111,12.0001C 12.4297,12.0001 12,12.4297 12,13.1112L 12,15L 13.6111,15L 13.6111,13.6111L 20.3889,13.6111L 20.3889,20.3888L 13.6111,20.3889L 13.6,19L 12,19L 12,20.8889C 12,21.5734 12.4297,22 13.1111,22L 20.8889,22C 21.5734,22 22,21.5734 22,20.8889 Z " },
                { "SizeDim",
                "M 16.2,2.00001L 15.3764,4.74534C 18.1073,6.01851 20,8.78823 20,12C 20,16.4183 16.4183,20 12,20C 11.601,20 11.209,19.9708 10.8257,19.9144L 10.2,22L 8.00002,22L 8.79976,19.3342C 5.97443,18.0997 3.99997,15.2804 3.99997,12C 3.99997,7.58173 7.58173,4 12,4C 12.4654,4 12.9216,4.03975 13.3652,4.11604L 14,2.00003L 16.2,2.00001 Z M 11.9999,6.00002C 8.68622,6.00002 5.99994,8.68632 5.99994,12C 5.99994,14.3744 7.37917,16.4267 9.38019,17.3994L 12.7847,6.05088C 12.5279,6.01733 12.2659,6.00002 11.9999,6.00002 Z M 11.9999,18C 15.3136,18 17.9999,15.3137 17.9999,12C 17.9999,9.69497 16.7001,7.69351 14.7934,6.68863L 11.4086,17.9712C 11.6032,17.9903 11.8004,18 11.9999,18 Z " },
                { "RoughnessDim",
                "M 11,23C12.667,26.666 14.333,30.334 16,34 16.667,33.667 17.333,33.333 18,33 19.667,30 21.333,27 23,24 23,23.667 23,23.333 23,23 19,23 15,23 11,23z M37,0C43.333,0 49.667,0 56,0 56,2 56,4 56,6 50.667,6 45.333,6 40,6 32.334,18.999 24.666,32.001 17,45 16.333,44.667 15.667,44.333 15,44 10,35.001 5,25.999 0,17 9.502,17.276 22.627,18.016 29,15 31.666,10 34.334,5 37,0z" },
                { "Caliper", "M 19.9211,20.3368L 15.5322,15.9477L 14.9873,16.4926L 13.7598,15.2652C 12.6019,15.9365 10.2563,17.2848 8.9938,18.1269C 7.68643,18.999 6.81442,18.1269 6.81442,18.1269L 11.718,13.2233L 10.6284,12.1338L 11.1734,11.5889L 7.90408,8.31961L 2.45563,13.7681C 1.50864,12.8212 2.45563,11.5887 2.45563,11.5887L 5.7247,6.14024L 7.90408,3.96084L 10.0835,6.14023L 13.3526,2.87115L 13.3477,3.92764C 13.3477,3.92764 13.5115,4.89162 12.7879,5.61525L 11.1732,7.22993L 13.3526,9.40932L 15.0269,7.73506C 15.6824,7.07953 16.6254,7.20523 16.6254,7.20523L 17.7114,7.22992L 14.9871,9.95423L 18.2564,13.2235L 17.7115,13.7683L 22.1005,18.1573L 19.9211,20.3368 Z " },
                { "Section2DRadius", "M 8.58575,9.99997L 10,8.58575L 17.071,15.6568L 15.6568,17.071L 8.58575,9.99997 Z M 2.92892,2.92892C 6.83417,-0.976318 13.1658,-0.976318 17.071,2.92892C 20.9763,6.83417 20.9763,13.1658 17.071,17.071C 13.1658,20.9763 6.83417,20.9763 2.92892,17.071C -0.976318,13.1658 -0.976318,6.83417 2.92892,2.92892 Z M 3.98956,3.98959C 0.670135,7.30905 0.670135,12.6909 3.98956,16.0104C 7.30902,19.3299 12.6909,19.3299 16.0104,16.0104C 19.3298,12.6909 19.3298,7.30905 16.0104,3.98959C 12.6909,0.670135 7.30902,0.670135 3.98956,3.98959 Z " },
            };

        /// <summary>
        /// Type key to description and icon name. Numeric keys come from int.ToString(), so 1109
        /// becomes "1109" with no padding or separators. The "FCF_n" keys are literal text. The
        /// dictionary uses the default case-sensitive ordinal comparer, so callers must pass the
        /// exact text: "1109" and "FCF_1" match, while " 1109", "01109" and "fcf_1" do not. Many
        /// codes share one entry value; for example, a long run of codes all resolve to
        /// LocationDim. The collection initializer calls Add, so a repeated key would throw while
        /// the type initializes and make every member of the class unusable.
        /// </summary>
        private static readonly Dictionary<string, CharacteristicTypeInfo> CharacteristicTypeDictionary =
            new Dictionary<string, CharacteristicTypeInfo>
            {
                // Kod [1109,1107]->Angolo:quota normale

                { (1109).ToString(), new CharacteristicTypeInfo {Description = "Angle", ImageName = "AngleDim"} },
                { (1107).ToString(), new CharacteristicTypeInfo {Description = "Distance", ImageName = "DistanceDim"} },

                // Kod [1108,1106]->Angolo:quota parziale

                { (1108).ToString(), new CharacteristicTypeInfo {Description = "Angle", ImageName = "AngleDim"} },
                { (1106).ToString(), new CharacteristicTypeInfo {Description = "Distance", ImageName = "DistanceDim"} },

                { (1007).ToString(), new CharacteristicTypeInfo {Description = "Location", ImageName = "LocationDim"} },

                // presente array NULL in CModCharacterstics.m_aHTYPo (!!!)
                { (1112).ToString(), new CharacteristicTypeInfo {Description = "Angularity", ImageName = "AngularityDim"} },

                { (1117).ToString(), new CharacteristicTypeInfo {Description = "Circular RunOut", ImageName = "CircularRunOutDim"} },

                { (1101).ToString(), new CharacteristicTypeInfo {Description = "Circularity", ImageName = "CircularityDim"} },

                { (1114).ToString(), new CharacteristicTypeInfo {Description = "Coaxiality", ImageName = "CoaxialityDim"} },

                { (1111).ToString(), new CharacteristicTypeInfo {Description = "Concentricity", ImageName = "ConcentricityDim"} },

                { (1116).ToString(), new CharacteristicTypeInfo {Description = "Cylindricity", ImageName = "CylindricityDim"} },

                { (1005).ToString(), new CharacteristicTypeInfo {Description = "Diameter", ImageName = "SizeDim"} },

                { (1102).ToString(), new CharacteristicTypeInfo {Description = "Flatness", ImageName = "FlatnessDim"} },
                { (1018).ToString(), new CharacteristicTypeInfo {Description = "Flatness", ImageName = "FlatnessDim"} },
                { (1017).ToString(), new CharacteristicTypeInfo {Description = "Location", ImageName = "LocationDim"} },

                { (1113).ToString(), new CharacteristicTypeInfo {Description = "KeyIn", ImageName = "KeyInDim"} },
                { (1011).ToString(), new CharacteristicTypeInfo {Description = "Location", ImageName = "LocationDim"} },
                { (1012).ToString(), new CharacteristicTypeInfo {Description = "Location", ImageName = "LocationDim"} },
                { (1010).ToString(), new CharacteristicTypeInfo {Description = "Location", ImageName = "LocationDim"} },

                { (1104).ToString(), new CharacteristicTypeInfo {Description = "Parallelism", ImageName = "ParallelismDim"} },
                { (1013).ToString(), new CharacteristicTypeInfo {Description = "Location", ImageName = "LocationDim"} },
                { (1103).ToString(), new CharacteristicTypeInfo {Description = "Perpendicularity", ImageName = "PerpendicularityDim"}},
                { (1009).ToString(), new CharacteristicTypeInfo {Description = "Location", ImageName = "LocationDim"} },

                { (1118).ToString(), new CharacteristicTypeInfo {Description = "Profile Line", ImageName = "ProfileLineDim"} },

                { (1105).ToString(), new CharacteristicTypeInfo {Description = "Profile Surface", ImageName = "ProfileSurfaceDim"} },

                { (1006).ToString(), new CharacteristicTypeInfo {Description = "Radius", ImageName = "SizeDim"} },

                // attenzione : circolarità di caratteristica variabile! (verosimilmente non supportato)
                { (1019).ToString(), new CharacteristicTypeInfo {Description = "Circularity", ImageName = "CircularityDim"} },
                { (1016).ToString(), new CharacteristicTypeInfo {Description = "Location", ImageName = "LocationDim"} },
                { (1014).ToString(), new CharacteristicTypeInfo {Description = "Location", ImageName = "LocationDim"} },
                { (1015).ToString(), new CharacteristicTypeInfo {Description = "Location", ImageName = "LocationDim"} },
                { (1100).ToString(), new CharacteristicTypeInfo {Description = "Straigthness", ImageName = "StraigthnessDim"}},

                { (1020).ToString(), new CharacteristicTypeInfo {Description = "Straigthness", ImageName = "StraigthnessDim"}},

                { (1115).ToString(), new CharacteristicTypeInfo {Description = "Simmetry", ImageName = "SimmetryDim"} },
                { (1008).ToString(), new CharacteristicTypeInfo {Description = "Location", ImageName = "LocationDim"} }, /* Symmetry -> Location */

                { (1110).ToString(), new CharacteristicTypeInfo {Description = "Total RunOut", ImageName = "TotalRunOutDim"} },

                // CARATTERISTICHE VARIABILI
                { (1214).ToString(), new CharacteristicTypeInfo {Description = "Size", ImageName = "SizeDim"} }, // indeterminato -> Size
                { (1215).ToString(), new CharacteristicTypeInfo {Description = "Size", ImageName = "SizeDim"} }, // horizontal -> Size
                { (1216).ToString(), new CharacteristicTypeInfo {Description = "Size", ImageName = "SizeDim"} }, // vertical -> Size
                { (1205).ToString(), new CharacteristicTypeInfo {Description = "Size", ImageName = "SizeDim"} }, // circle -> Size circonferenza
                { (1206).ToString(), new CharacteristicTypeInfo {Description = "Size", ImageName = "SizeDim"} }, // cilindro -> Size cilindro

                { (1209).ToString(), new CharacteristicTypeInfo {Description = "Position", ImageName = "PositionDim"} }, // indeterminato -> Position
                { (1217).ToString(), new CharacteristicTypeInfo {Description = "Flatness", ImageName = "FlatnessDim"} },  // orizzontale -> planarità


                { (1210).ToString(), new CharacteristicTypeInfo {Description = "Position", ImageName = "PositionDim"} }, // orizzontale -> Position

                // non esiste la caratteristica variabile C1212, quella importata su CADDATE (il file XML)
                // è la caratteristica variabile C1210 (simmetria)
                { (1212).ToString(), new CharacteristicTypeInfo {Description = "Position", ImageName = "PositionDim"} }, // 2... -> Position

                { (1208).ToString(), new CharacteristicTypeInfo {Description = "Position", ImageName = "PositionDim"} }, // circle -> Position
                { (1207).ToString(), new CharacteristicTypeInfo {Description = "Position", ImageName = "PositionDim"} }, // cylinder -> Position
                { (1218).ToString(), new CharacteristicTypeInfo {Description = "Circularity", ImageName = "CircularityDim"} }, // 3D circle -> Circularity
                { (1219).ToString(), new CharacteristicTypeInfo {Description = "Straigthness", ImageName = "StraigthnessDim"} }, // 3D cylinder -> Straigthness

                // NON CI SONO TIPI NELL' ENUM !!!
                { (1211).ToString(), new CharacteristicTypeInfo {Description = "Position", ImageName = "PositionDim"} }, // 2D circle = 2D cylinder?? -> Position

                { (1213).ToString(), new CharacteristicTypeInfo {Description = "Position", ImageName = "PositionDim"} }, // 3D circle = 3D cylinder?? -> Position

                { (1202).ToString(), new CharacteristicTypeInfo {Description = "Location", ImageName = "LocationDim"} },// indeterminate -> Location
                { (1203).ToString(), new CharacteristicTypeInfo {Description = "Location", ImageName = "LocationDim"} },// X- > Location
                { (1204).ToString(), new CharacteristicTypeInfo {Description = "Location", ImageName = "LocationDim"} },// YZ > Location

                { (1002).ToString(), new CharacteristicTypeInfo {Description = "Location", ImageName = "LocationDim"} },
                { (1003).ToString(), new CharacteristicTypeInfo {Description = "Location", ImageName = "LocationDim"} },
                { (1004).ToString(), new CharacteristicTypeInfo {Description = "Location", ImageName = "LocationDim"} },
                // CODICI AGGIUNTIVI riscontrati in solo 2 sample messi a disposizione

                { (408).ToString(), new CharacteristicTypeInfo {Description = "Read Temperature", ImageName = "ReadTemperature"} },
                { (405).ToString(), new CharacteristicTypeInfo {Description = "Read Temperature", ImageName = "ReadTemperature"} },
                { (406).ToString(), new CharacteristicTypeInfo {Description = "Read Temperature", ImageName = "ReadTemperature"} },
                { (407).ToString(), new CharacteristicTypeInfo {Description = "Read Temperature", ImageName = "ReadTemperature"} },


                { (1320).ToString(), new CharacteristicTypeInfo {Description = "Size", ImageName = "SizeDim"} }, // sphere -> Size
                { (1321).ToString(), new CharacteristicTypeInfo {Description = "Size", ImageName = "SizeDim"} }, // 3D cylinder -> Size

                // NON TUTTI I CODICI DEL MANUALE VENGONO MAPPATI!

                { (1121).ToString(), new CharacteristicTypeInfo {Description = "Roughness", ImageName = "RoughnessDim"} },
                { (1303).ToString(), new CharacteristicTypeInfo {Description = "Size", ImageName = "SizeDim"} },   // cono 3D -> Size
                { (1302).ToString(), new CharacteristicTypeInfo {Description = "Size", ImageName = "SizeDim"} },   // cono2 D -> Size
                { (2121).ToString(), new CharacteristicTypeInfo {Description = "Caliper", ImageName = "Caliper"} },   // Caliper -> Caliper
                { (2027).ToString(), new CharacteristicTypeInfo {Description = "Section2DRadius", ImageName = "Section2DRadius"} },   // Section2DRadius -> Section2DRadius
                // MAPPATURA DEI TIPI DI FEATURE CONTROL FRAME [CADDATT -> DESCRIZIONE PC-DMIS]

                { "FCF_1", new CharacteristicTypeInfo {Description = "Location", ImageName = "LocationDim"} },  // "Position"
                { "FCF_2", new CharacteristicTypeInfo {Description = "Position", ImageName = "PositionDim"} },  // "MP_Position"
                { "FCF_3", new CharacteristicTypeInfo {Description = "Distance", ImageName = "DistanceDim"} },  // "MP_Distance1"
                { "FCF_4", new CharacteristicTypeInfo {Description = "Angle", ImageName = "AngleDim"} },  // "MP_AngleLin"
                { "FCF_5", new CharacteristicTypeInfo {Description = "Concentricity", ImageName = "ConcentricityDim"} },  // "MP_CONCENTRICITY"
                { "FCF_6", new CharacteristicTypeInfo {Description = "Coaxiality", ImageName = "CoaxialityDim"} }, // "MP_COAXIALITY"
                { "FCF_7", new CharacteristicTypeInfo {Description = "Circularity", ImageName = "CircularityDim"} },// "DP_Roundness" 
                { "FCF_8", new CharacteristicTypeInfo {Description = "Cylindricity", ImageName = "CylindricityDim"} }, // "MP_Cylindricity"
                { "FCF_9", new CharacteristicTypeInfo {Description = "Straigthness", ImageName = "StraigthnessDim"} }, // "CV_Straightnes1Var"
                { "FCF_10", new CharacteristicTypeInfo {Description = "Flatness", ImageName = "FlatnessDim"} },// "MP_Flatness"
                { "FCF_11", new CharacteristicTypeInfo {Description = "Perpendicularity", ImageName = "PerpendicularityDim"} }, // "MP_ORTHO"
                { "FCF_12", new CharacteristicTypeInfo {Description = "Parallelism", ImageName = "ParallelismDim"} }, // "MP_Parallel1"
                { "FCF_13", new CharacteristicTypeInfo {Description = "Total RunOut", ImageName = "TotalRunOutDim"} },// "MP_TotalRunoutAx"
                { "FCF_14", new CharacteristicTypeInfo {Description = "Circular RunOut", ImageName = "CircularRunOutDim"} },// "MP_CircleRunoutAx"
                { "FCF_15", new CharacteristicTypeInfo {Description = "Profile Surface", ImageName = "ProfileSurfaceDim"} },
                { "FCF_16", new CharacteristicTypeInfo {Description = "Profile Line", ImageName = "ProfileLineDim"} },
                { "FCF_17", new CharacteristicTypeInfo {Description = "Angularity", ImageName = "AngularityDim"} }, // "MP_AngleLin"
                { "FCF_18", new CharacteristicTypeInfo {Description = "Simmetry", ImageName = "SimmetryDim"} },
                { "FCF_19", new CharacteristicTypeInfo {Description = "Key In", ImageName = "KeyInDim"} },
                { "FCF_20", new CharacteristicTypeInfo {Description = "Circularity", ImageName = "CircularityDim"} },
                { "FCF_21", new CharacteristicTypeInfo {Description = "Size", ImageName = "SizeDim"} } // Size
            };
        #endregion private members

        #region public methods
        //------------------------------------------------------------------------------
        // Name				: IsTypeValid
        // Description		: verifica se un type (caratteristica variabile o xml attribute per feature control frame)
        //                    è gestito
        // Return type		: public static bool
        // Argument         : string type : type etratto da sample xml
        //------------------------------------------------------------------------------
        public static bool IsTypeValid(string type)
        {
            // Returns true only for an exact key match in the type table, and this covers numeric
            // codes and FCF keys alike. A null type makes ContainsKey throw ArgumentNullException,
            // so callers must pass a non-null string.
            return CharacteristicTypeDictionary.ContainsKey(type);
        }
        //------------------------------------------------------------------------------
        // Name				: GetTypeImageName
        // Description		: estrae da un type (caratteristica variabile o xml attribute per feature control frame)
        //                    il nome del file immagine associato
        // Return type		: public static string
        // Argument         : string type : type etratto da sample xml
        //------------------------------------------------------------------------------
        public static string GetTypeImageName(string type)
        {
            // This guard turns an unknown type into a soft failure. Without it, the indexer below
            // would throw KeyNotFoundException.
            if (!CharacteristicTypeDictionary.ContainsKey(type))
            {
                // The empty result marks an unsupported type. For example, "9999" is not a key, so
                // the caller gets string.Empty and no exception.
                return string.Empty;
            }
            // The key is known to exist here, so the indexer cannot throw.
            var typeInfo = CharacteristicTypeDictionary[type];
            return typeInfo.ImageName;
        }
        //------------------------------------------------------------------------------
        // Name				: GetTypePathGeometryFigures
        // Description		: estrae da un type (caratteristica variabile o xml attribute per feature control frame)
        //                    il realtivo PathFigures per realizzare una icona
        // Return type		: public static string
        // Argument         : string type : type etratto da sample xml
        //------------------------------------------------------------------------------
        public static string GetTypePathGeometryFigures(string type)
        {
            // This check is needed because the icon lookup below has no guard of its own. An
            // unknown type would reach the indexer with a name that is not an icon key and throw
            // KeyNotFoundException. With the check, it returns string.Empty, just as
            // GetTypeImageName does.
            if (!CharacteristicTypeDictionary.ContainsKey(type))
            {
                return string.Empty;
            }
            // Reuses the type-table lookup, so the known type is resolved to its icon name. For
            // example, "FCF_2" resolves to "PositionDim".
            var ImageFileName = GetTypeImageName(type);
            // Succeeds for every known type because each ImageName in the type table is a key of
            // the icon table. Continuing the example, "PositionDim" yields its path markup, which
            // the caller can parse into a WPF geometry for an on-screen icon.
            return ImageFileToPathDictionary[ImageFileName];
        }
        #endregion public methods

        #region private methods

        //------------------------------------------------------------------------------
        // Name				: savePathFiguresToPngFile
        // Description		: genera un file .png partendo dal suo pathGeometry
        // Return type		: static void 
        // Argument         : string pathFiguresString :  path geometry
        //                    System.Windows.Media.Color color : colore
        //                    double thickness : spessore penna
        //                    int height
        //                    int width
        //                    string fileName : nome del'estensione del file
        //------------------------------------------------------------------------------
        static private void savePathFiguresToPngFile(string pathFiguresString, 
                                                     System.Windows.Media.Color color, 
                                                     double thickness, 
                                                     double height, 
                                                     double width, 
                                                     string fileName)
        {

            // genero il visual 
            var dw = new DrawingVisual();
            // apro il draw context per farci render
            using (DrawingContext drawingContext = dw.RenderOpen())
            {
                // genero la penna per dare il colore 
                var pen = new System.Windows.Media.Pen
                {
                    Brush = new System.Windows.Media.SolidColorBrush(color),
 
                    Thickness = thickness
                };

                // The same color is used for the fill brush and the pen. The outline therefore
                // merges with the fill and thickens the shape by half the pen width on each side,
                // instead of drawing a border in a different color.
                var brush = new System.Windows.Media.SolidColorBrush(color);

                // convert la stringa in PathFigureCollection
                var converter = new System.Windows.Media.PathFigureCollectionConverter();
                // Parses the path mini-language into figures. A malformed string throws here,
                // before anything is drawn. Each "M ... Z" run becomes its own figure, which is
                // how the icons with holes get more than one figure.
                var pathFigures = (System.Windows.Media.PathFigureCollection)converter.ConvertFromString(pathFiguresString);

                // genero il path geometry di base 
                var pathGeometry = new System.Windows.Media.PathGeometry
                {
                    Figures = pathFigures,
                    FillRule = FillRule.Nonzero, // attenzione !!!
 
                };
                // controllo le dimensioni per capire di quanto ridimensionarlo
                var minimumSize = System.Math.Max((pathGeometry.Bounds.Left + pathGeometry.Bounds.Right), (pathGeometry.Bounds.Top + pathGeometry.Bounds.Bottom));
           
                // The scale is about the origin. Continuing the example, 64/24 ≈ 2.67, so a figure
                // at 2..22 lands at about 5.3..58.7 pixels and is centred. The 1-unit pen is
                // inside the transform too, so it also scales to about 2.67 pixels. Because width
                // and height are both 64, both factors are equal and the aspect ratio is kept. A
                // wider figure, with sums of 48 and 24, scales by 64/48 ≈ 1.33 on both axes and
                // sits in the top part of the bitmap.
                drawingContext.PushTransform(new ScaleTransform( width / minimumSize, height / minimumSize));
                // faccio rendering del path geometry ridotto 
                drawingContext.DrawGeometry(brush, pen, pathGeometry);

                // A DrawingVisual's content is committed only when its context is closed. This
                // call must therefore come before rtb.Render, or the bitmap would render a visual
                // with no content.
                drawingContext.Close();

                // faccio l'encoding in png e salvo su file 
                RenderTargetBitmap rtb = new RenderTargetBitmap((int)width, (int)height, 96, 96, PixelFormats.Pbgra32);
                // Draws the committed visual, including its scale transform, into the 64x64
                // bitmap.
                rtb.Render(dw);

                PngBitmapEncoder pngImage = new PngBitmapEncoder();
                // A PNG needs exactly one frame. The frame wraps the rendered bitmap, so the
                // encoder writes the image just drawn.
                pngImage.Frames.Add(BitmapFrame.Create(rtb));
                // File.Create creates or overwrites the file, but the destination folder must
                // already exist, otherwise it throws DirectoryNotFoundException. The using block
                // disposes the stream after Save, which flushes the bytes to disk.
                using (Stream fileStream = File.Create(fileName))
                {
                    // Encodes the single frame as PNG data into the open file stream.
                    pngImage.Save(fileStream);
                }
            }
        }


        #endregion private methods
        //------------------------------------------------------------------------------
        // Name				: CreateImageFiles
        // Description		: utility una tantum, crea i file di immagine per tutte le
        //                    immagini delle caratteristiche gestite
        // Return           : void
        // Argument         : string destinationFolder cartella di destinazione
        //------------------------------------------------------------------------------
        public static void CreateImageFiles(string destinationFolder)
        {
            // Walks the icon table rather than the type table, so each icon is written once even
            // when many type codes share it. For example, the many codes mapped to LocationDim all
            // use the single LocationDim.png.
            foreach (var imageFileName in ImageFileToPathDictionary.Keys)
            {
                // The key comes from the same table's key enumeration, so this lookup cannot fail.
                var PathFiguresString = ImageFileToPathDictionary[imageFileName];
                // The icon key becomes the file name. For example, "SizeDim" with a folder "icons"
                // gives icons\SizeDim.png, so keys must stay valid file names.
                var fullFileName = Path.Combine(destinationFolder,imageFileName + ".png");
                // Existing files are left untouched, so a second run writes only missing icons.
                // After editing a path string, the old PNG has to be deleted before its new
                // version will be written.
                if (!File.Exists(fullFileName))
                {
                    // Every icon is rendered with the same class-wide size, color and pen
                    // thickness. Changing one of those constants affects all generated files, but
                    // only files that do not yet exist.
                    savePathFiguresToPngFile(PathFiguresString, ImagePenColor, ImagePenThickness, ImageHeight, ImageWidth, fullFileName);
                }
            }
        }

        #region private consts

        /// <summary>
        /// Used both as the scale target in savePathFiguresToPngFile and, cast to int, as the
        /// bitmap's pixel width. A fractional value would therefore be truncated only for the
        /// bitmap size.
        /// </summary>
        private const double ImageWidth = 64;
        /// <summary>
        /// Paired with ImageWidth. Since both are 64, the horizontal and vertical scale factors
        /// stay equal and icons keep their proportions.
        /// </summary>
        private const double ImageHeight = 64;
        /// <summary>
        /// Color is a struct and cannot be const, so it is static readonly instead. FromRgb sets
        /// alpha to 255, so both the fill and the pen are fully opaque.
        /// </summary>
        static readonly System.Windows.Media.Color ImagePenColor = Color.FromRgb(216,41,47);
        /// <summary>
        /// Measured in path units before the scale transform, not in pixels. With the 24-unit
        /// divisor from the example above, a thickness of 1 comes out at about 2.67 pixels.
        /// </summary>
        private const double ImagePenThickness = 1;
        #endregion consts
    }
}
