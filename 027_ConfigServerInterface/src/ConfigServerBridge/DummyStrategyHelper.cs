/*
 * Builds hard-coded sample rule tables for six strategy parameters. Each Create method returns a
 * new ReferenceComparisonRuleDataSet, typed as RuleDataSet, that holds four records. Every record
 * pairs a SensorType item with one parameter item, and the sensor values run 6, 15, 25, 50 in that
 * order in every table. The methods share no state, so each call yields fresh lists that a caller
 * can change without affecting the result of any other call. Every item uses
 * ParameterRuleConversionType.None and stores its value as a string, even where the data type is
 * Double.
 */
using System.Collections.Generic;
using EnumTypes;
using ConfigServerInterface;

namespace ConfigServerBridge
{
    /// <summary>
    /// All members are static, and the class is internal to this assembly because it has no access
    /// modifier.
    /// </summary>
    class DummyStrategyHelper
    {
        /// <summary>
        /// Hit-count table: sensor 6 maps to 4 hits, 15 to 6, 25 to 10 and 50 to 18. The hit items
        /// are tagged Double while the sensor items are tagged String.
        /// </summary>
        public static RuleDataSet CreateRuleDataSetForHits()
        {
            // The object initializer sets DataRecords to a newly built list, so nothing has to be
            // added after construction.
            var tmpHitsRuleDataSet = new ReferenceComparisonRuleDataSet()
            {
                DataRecords = new List<RuleDataRecord>
                {
                    //<!-- for default machine: less than or equal to probe hits of 6, 4 hits -->
                    new RuleDataRecord
                    {
                        // Each record holds exactly two items, SensorType first and the parameter
                        // second, and every table in this class keeps that layout.
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"6"),
                            new RuleDataItem(ParameterDataType.Double, ParameterRuleTypeEnum.NumberOfHits, ParameterRuleConversionType.None,"4"),
                        }
                    },
                    new RuleDataRecord
                    {
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"15"),
                            new RuleDataItem(ParameterDataType.Double, ParameterRuleTypeEnum.NumberOfHits, ParameterRuleConversionType.None,"6"),
                        }
                    },
                    new RuleDataRecord
                    {
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"25"),
                            new RuleDataItem(ParameterDataType.Double, ParameterRuleTypeEnum.NumberOfHits, ParameterRuleConversionType.None,"10"),
                        }
                    },
                    new RuleDataRecord
                    {
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"50"),
                            new RuleDataItem(ParameterDataType.Double, ParameterRuleTypeEnum.NumberOfHits, ParameterRuleConversionType.None,"18"),
                        }
                    }
                }
            };

            // The caller receives the concrete subclass behind the RuleDataSet return type and
            // must cast to reach members that only ReferenceComparisonRuleDataSet has.
            return tmpHitsRuleDataSet;
        }

        /// <summary>
        /// Same sensor keys and the same values as the hit-count table (4, 6, 10, 18), but the
        /// second item uses NumberOfHitsPerLevel. Editing one of these two tables does not carry
        /// over to the other, because each builds its own items.
        /// </summary>
        public static RuleDataSet CreateRuleDataSetForHitsPerLevel()
        {
            // A new object graph is created per call, so changing the returned records never
            // touches what CreateRuleDataSetForHits returns.
            var tmpHitsPerLevelRuleDataSet = new ReferenceComparisonRuleDataSet()
            {
                DataRecords = new List<RuleDataRecord>
                {
                    //<!-- for default machine: less than or equal to probe hits of 6, 4 hits -->
                    new RuleDataRecord
                    {
                        // Example: the record keyed by sensor "15" yields NumberOfHitsPerLevel
                        // "6", stored as a string with data type Double.
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"6"),
                            new RuleDataItem(ParameterDataType.Double, ParameterRuleTypeEnum.NumberOfHitsPerLevel, ParameterRuleConversionType.None,"4"),
                        }
                    },
                    new RuleDataRecord
                    {
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"15"),
                            new RuleDataItem(ParameterDataType.Double, ParameterRuleTypeEnum.NumberOfHitsPerLevel, ParameterRuleConversionType.None,"6"),
                        }
                    },
                    new RuleDataRecord
                    {
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"25"),
                            new RuleDataItem(ParameterDataType.Double, ParameterRuleTypeEnum.NumberOfHitsPerLevel, ParameterRuleConversionType.None,"10"),
                        }
                    },
                    new RuleDataRecord
                    {
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"50"),
                            new RuleDataItem(ParameterDataType.Double, ParameterRuleTypeEnum.NumberOfHitsPerLevel, ParameterRuleConversionType.None,"18"),
                        }
                    }
                }
            };

            // Four records in total, as in every table here.
            return tmpHitsPerLevelRuleDataSet;
        }

        /// <summary>
        /// Scan speed table: 6 maps to 10, 15 to 12, 25 to 14 and 50 to 16, rising by 2 per record.
        /// Unlike the two hit tables, the speed item is tagged String rather than Double.
        /// </summary>
        public static RuleDataSet CreateRuleDataSetForScanSpeed()
        {
            // These speed figures match the acceleration and length tables number for number, but
            // each table creates its own records.
            var tmpScanSpeedRuleDataSet = new ReferenceComparisonRuleDataSet()
            {
                DataRecords = new List<RuleDataRecord>
                {
                    //<!-- for default machine: less than or equal to probe hits of 6, move speed is 10mm/s -->
                    new RuleDataRecord
                    {
                        // Example: the record for sensor "6" holds ScanSpeed "10". Both are plain
                        // strings, so any numeric use of them needs a conversion first.
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"6"),
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.ScanSpeed, ParameterRuleConversionType.None,"10"),
                        }
                    },
                    new RuleDataRecord
                    {
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"15"),
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.ScanSpeed, ParameterRuleConversionType.None,"12"),
                        }
                    },
                    new RuleDataRecord
                    {
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"25"),
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.ScanSpeed, ParameterRuleConversionType.None,"14"),
                        }
                    },
                    new RuleDataRecord
                    {
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"50"),
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.ScanSpeed, ParameterRuleConversionType.None,"16"),
                        }
                    }
                }
            };

            return tmpScanSpeedRuleDataSet;
        }

        /// <summary>
        /// Point spacing table: 6 maps to 6, 15 to 5, 25 to 4 and 50 to 3. It is the only table
        /// here whose values fall as the sensor value rises, one unit per record.
        /// </summary>
        public static RuleDataSet CreateRuleDataSetForPointDensity()
        {
            // The spacing items are tagged String, like the sensor items.
            var tmpPointDensityRuleDataSet = new ReferenceComparisonRuleDataSet()
            {
                DataRecords = new List<RuleDataRecord>
                {
                    //<!-- for default machine: less than or equal to probe hits of 6, point density is 6mm -->
                    new RuleDataRecord
                    {
                        // Example: sensor "50" pairs with spacing "3", the smallest value in the
                        // table.
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"6"),
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.PointSpacing, ParameterRuleConversionType.None,"6"),
                        }
                    },
                    new RuleDataRecord
                    {
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"15"),
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.PointSpacing, ParameterRuleConversionType.None,"5"),
                        }
                    },
                    new RuleDataRecord
                    {
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"25"),
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.PointSpacing, ParameterRuleConversionType.None,"4"),
                        }
                    },
                    new RuleDataRecord
                    {
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"50"),
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.PointSpacing, ParameterRuleConversionType.None,"3"),
                        }
                    }
                }
            };

            return tmpPointDensityRuleDataSet;
        }

        /// <summary>
        /// Acceleration table: 6 maps to 10, 15 to 12, 25 to 14 and 50 to 16, the same figures as
        /// the scan speed and length tables.
        /// </summary>
        public static RuleDataSet CreateRuleDataSetForAcceleration()
        {
            var tmpAccelerationRuleDataSet = new ReferenceComparisonRuleDataSet()
            {
                DataRecords = new List<RuleDataRecord>
                {
                    //<!-- for default machine: less than or equal to probe hits of 6, acceleration is 10mm/s^2 -->
                    new RuleDataRecord
                    {
                        // Example: sensor "25" gives Acceleration "14", with value type String.
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"6"),
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.Acceleration, ParameterRuleConversionType.None,"10"),
                        }
                    },
                    new RuleDataRecord
                    {
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"15"),
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.Acceleration, ParameterRuleConversionType.None,"12"),
                        }
                    },
                    new RuleDataRecord
                    {
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"25"),
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.Acceleration, ParameterRuleConversionType.None,"14"),
                        }
                    },
                    new RuleDataRecord
                    {
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"50"),
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.Acceleration, ParameterRuleConversionType.None,"16"),
                        }
                    }
                }
            };

            return tmpAccelerationRuleDataSet;
        }

        /// <summary>
        /// Length table: 6 maps to 10, 15 to 12, 25 to 14 and 50 to 16, with the Length rule type
        /// on the second item of each record.
        /// </summary>
        public static RuleDataSet CreateRuleDataSetForLength()
        {
            var tmpLengthRuleDataSet = new ReferenceComparisonRuleDataSet()
            {
                DataRecords = new List<RuleDataRecord>
                {
                    //<!-- for default machine: less than or equal to probe hits of 6, length is 10mm -->
                    new RuleDataRecord
                    {
                        // Example: sensor "15" pairs with Length "12".
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"6"),
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.Length, ParameterRuleConversionType.None,"10"),
                        }
                    },
                    new RuleDataRecord
                    {
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"15"),
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.Length, ParameterRuleConversionType.None,"12"),
                        }
                    },
                    new RuleDataRecord
                    {
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"25"),
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.Length, ParameterRuleConversionType.None,"14"),
                        }
                    },
                    new RuleDataRecord
                    {
                        RecordItems = new List<RuleDataItem>
                        {
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.SensorType, ParameterRuleConversionType.None,"50"),
                            new RuleDataItem(ParameterDataType.String, ParameterRuleTypeEnum.Length, ParameterRuleConversionType.None,"16"),
                        }
                    }
                }
            };

            // Like the other five builders, this returns a fresh instance on each call.
            return tmpLengthRuleDataSet;
        }
    }
}
