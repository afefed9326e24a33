/*
 * Helpers that move single values between a GeoTol object and fields of its PC-DMIS command,
 * PcdCommand. Each ...ToCommand method writes one field from an argument; each ...FromCommand
 * method reads a field, converts it and assigns it to the property named by a lambda through a
 * compiled expression. Both kinds return the same GeoTol, so calls can be chained. Enum values go
 * into toggles shifted up by one, and a segment is addressed either by the field index or by a
 * "SEG=n" qualifier string, depending on the field.
 */
using Newtonsoft.Json;
using PCDLRN;
using System;
using System.Linq.Expressions;
using System.Reflection;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace PcdmisAutomationHelper.GeoTolCommands
{
    public static class Extensions
    {
        /// <summary>
        /// Parses the enum's name back into the enum type, casts to int and adds offSet: for a
        /// member with value 2, ToInt() is 2 and ToIntPlusOne() is 3. A T that is not an enum makes
        /// Enum.Parse throw.
        /// </summary>
        public static int ToInt<T>(this T e, int offSet = 0) => (int)Enum.Parse(typeof(T), e.ToString()) + offSet;
        public static int ToIntPlusOne<T>(this T e) => e.ToInt<T>(1);

        public static int ToOffOnIntPlusOne(this bool b)
        {
            if (!b)
            {
                return ENUM_PCD_ON_OFF.DMIS_OFF.ToIntPlusOne();
            }

            return ENUM_PCD_ON_OFF.DMIS_ON.ToIntPlusOne();
        }

        /// <summary>
        /// Parses with the current culture and returns 0 for text that does not parse, null and
        /// empty included, so a missing field reads as 0 instead of throwing.
        /// </summary>
        public static double ToDouble(this string str)
        {
            if (double.TryParse(str, out var v))
            {
                return v;
            }
            else
            {
                return 0;
            }
        }
        
        /// <summary>
        /// Returns the member name from a lambda such as () =&gt; x.Prop. A value-type property
        /// behind Func&lt;object&gt; arrives wrapped in a conversion node, which is why the
        /// UnaryExpression branch exists; any other body gives null.
        /// </summary>
        public static string GetName(this LambdaExpression expression)
        {
            MemberExpression memberExpression;

            if (expression.Body is UnaryExpression unaryExpression)
            {
                // The operand must be a member access, or this cast throws InvalidCastException.
                memberExpression = (MemberExpression)unaryExpression.Operand;
            }
            else if (expression.Body is MemberExpression m)
            {
                memberExpression = m;
            }
            else
            {
                return null;
            }

            return memberExpression.Member.Name;
        }

        /// <summary>
        /// Builds, compiles and runs the assignment instance.propertyName = value on every call.
        /// The property is looked up by name on the instance's runtime type, and the value's type
        /// must be assignable to it, or building the expression throws.
        /// </summary>
        private static void InvokePropertySetter(object instance, string propertyName, object value) =>
            Expression.Lambda<Action>(Expression.Assign(
                Expression.Property(Expression.Constant(instance), propertyName),
                Expression.Constant(value))).Compile()();

        /// <summary>
        /// Only the member name is taken from the lambda, which is never run; the property with
        /// that name is set on geoTol itself. Segment 2, datum 3 reads index 3 under the qualifier
        /// "SEG=2".
        /// </summary>
        public static GeoTol DatumFromCommand(this GeoTol geoTol, Expression<Func<object>> propertyAccessor, int segmentIndex = 1, int datumIndex = 1)
        {
            var d = geoTol.PcdCommand.GetTextEx(ENUM_FIELD_TYPES.DIM_RPT_DATUM, datumIndex, $"SEG={segmentIndex}");
            InvokePropertySetter(geoTol, GetName(propertyAccessor), d);
            return geoTol;
        }

        /// <summary>
        /// Same read as above, but the named property is set on instance instead of geoTol; geoTol
        /// is still returned.
        /// </summary>
        public static GeoTol DatumFromCommand(this GeoTol geoTol, object instance, Expression<Func<object>> propertyAccessor, int segmentIndex = 1, int datumIndex = 1)
        {
            var d = geoTol.PcdCommand.GetTextEx(ENUM_FIELD_TYPES.DIM_RPT_DATUM, datumIndex, $"SEG={segmentIndex}");
            InvokePropertySetter(instance, GetName(propertyAccessor), d);
            return geoTol;
        }

        public static GeoTol DatumToCommand(this GeoTol geoTol, string datumName, int segmentIndex = 1, int datumIndex = 1)
        {
            // A blank or whitespace-only name writes toggle 0 in place of text.
            if (string.IsNullOrWhiteSpace(datumName))
            {
                geoTol.PcdCommand.SetToggleStringEx(0, ENUM_FIELD_TYPES.DIM_RPT_DATUM, datumIndex, $"SEG={segmentIndex}");
            }
            else
            {
                geoTol.PcdCommand.PutTextEx(datumName, ENUM_FIELD_TYPES.DIM_RPT_DATUM, datumIndex, $"SEG={segmentIndex}");
            }

            return geoTol;
        }
        
        public static GeoTol TangentPlaneModifierToCommand(this GeoTol geoTol, bool isTangentPlane, int segmentIndex = 1)
        {
            // true writes toggle 2 and false writes toggle 1; on read, only the exact text "(T)"
            // counts as true.
            geoTol.PcdCommand.SetToggleStringEx(isTangentPlane ? 2 : 1, ENUM_FIELD_TYPES.TP_MODIFIER2, 1, $"SEG={segmentIndex}");
            return geoTol;
        }

        public static GeoTol TangentPlaneModifierFromCommand(this GeoTol geoTol, Expression<Func<object>> propertyAccessor, int segmentIndex = 1)
        {
            var b = geoTol.PcdCommand.GetTextEx(ENUM_FIELD_TYPES.TP_MODIFIER2, 1, $"SEG={segmentIndex}") == "(T)";
            InvokePropertySetter(geoTol, GetName(propertyAccessor), b);
            return geoTol;
        }

        /// <summary>
        /// Reads the named property from geoTol, then finds a method called ToCommand on the
        /// property's declared type by reflection and calls it on that value with PcdCommand.
        /// Type.GetMethod by name needs exactly one public method of that name, and a null property
        /// value makes the invoke throw.
        /// </summary>
        public static GeoTol SizeToCommand(this GeoTol geoTol,
            Expression<Func<GeoTolSize>> propertyAccessor)
        {
            var memberExpression = Expression.Property(Expression.Constant(geoTol), GetName(propertyAccessor));
            var s = Expression.Lambda<Func<GeoTolSize>>(memberExpression).Compile()();

            memberExpression.Type.GetMethod("ToCommand").Invoke(s, new object[] { geoTol.PcdCommand });
            return geoTol;
        }

        /// <summary>
        /// Same lookup as SizeToCommand but calling FromCommand, so the existing GeoTolSize object
        /// is filled in place rather than replaced.
        /// </summary>
        public static GeoTol SizeFromCommand(this GeoTol geoTol,
            Expression<Func<GeoTolSize>> propertyAccessor)
        {
            var memberExpression = Expression.Property(Expression.Constant(geoTol), GetName(propertyAccessor));
            var s = Expression.Lambda<Func<GeoTolSize>>(memberExpression).Compile()();

            memberExpression.Type.GetMethod("FromCommand").Invoke(s, new object[] { geoTol.PcdCommand });
            return geoTol;
        }


        /// <summary>
        /// Same reflection path as the size helpers, but ToCommand and FromCommand also receive the
        /// segment index.
        /// </summary>
        public static GeoTol AnalysisOptionToCommand(this GeoTol geoTol, Expression<Func<AnalysisOption>> propertyAccessor, int segmentIndex = 1)
        {
            var memberExpression = Expression.Property(Expression.Constant(geoTol), GetName(propertyAccessor));
            var s = Expression.Lambda<Func<AnalysisOption>>(memberExpression).Compile()();

            memberExpression.Type.GetMethod("ToCommand").Invoke(s, new object[] { geoTol.PcdCommand, segmentIndex });
            return geoTol;
        }

        public static GeoTol AnalysisOptionFromCommand(this GeoTol geoTol, Expression<Func<AnalysisOption>> propertyAccessor, int segmentIndex = 1)
        {
            var memberExpression = Expression.Property(Expression.Constant(geoTol), GetName(propertyAccessor));
            var s = Expression.Lambda<Func<AnalysisOption>>(memberExpression).Compile()();

            memberExpression.Type.GetMethod("FromCommand").Invoke(s, new object[] { geoTol.PcdCommand, segmentIndex });
            return geoTol;
        }

        /// <summary>
        /// The same plus-one value goes into both SEGMENT_TYPE_TOGGLE and SEGMENT_TYPE, with the
        /// segment as the field index and no SEG qualifier.
        /// </summary>
        public static GeoTol SegmentTypeToCommand(this GeoTol geoTol, SegmentType segmentType, int segmentIndex = 1)
        {
            geoTol.PcdCommand.SetToggleString(segmentType.ToIntPlusOne(), ENUM_FIELD_TYPES.SEGMENT_TYPE_TOGGLE, segmentIndex);
            geoTol.PcdCommand.SetToggleString(segmentType.ToIntPlusOne(), ENUM_FIELD_TYPES.SEGMENT_TYPE, segmentIndex);

            return geoTol;
        }

        public static GeoTol SegmentToleranceZoneMathTypeToCommand(this GeoTol geoTol, FeatureFittingMathType mathType, int segmentIndex = 1)
        {
            // The segment is the field index under the TOLZONEMATHTYPE qualifier, whereas
            // DatumMathToCommand writes the same field at index 0 under DATUMMATHTYPE.
            geoTol.PcdCommand.SetToggleStringEx(mathType.ToIntPlusOne(), ENUM_FIELD_TYPES.BF_MATH_TYPE, segmentIndex, "TOLZONEMATHTYPE");
            return geoTol;
        }

        public static GeoTol SegmentToleranceZoneMathTypeFromCommand(this GeoTol geoTol, Expression<Func<object>> propertyAccessor, int segmentIndex = 1)
        {
            // Only the exact text "DEFAULT" maps to the default type; any other text, empty
            // included, reads as best fit.
            var value = geoTol.PcdCommand.GetTextEx(ENUM_FIELD_TYPES.BF_MATH_TYPE, segmentIndex, "TOLZONEMATHTYPE") == "DEFAULT" ? FeatureFittingMathType.FeatureFittingMathTypeDefault : FeatureFittingMathType.FeatureFittingMathTypeBestFit;
            InvokePropertySetter(geoTol, GetName(propertyAccessor), value);
            return geoTol;
        }

        public static GeoTol SegmentToleranceToCommand(this GeoTol geoTol, double segmentTolerance, int segmentIndex = 1)
        {
            geoTol.PcdCommand.PutText(segmentTolerance.ToString(), ENUM_FIELD_TYPES.FORM_TOLERANCE, segmentIndex);
            return geoTol;
        }

        public static GeoTol SegmentToleranceFromCommand(this GeoTol geoTol, Expression<Func<object>> propertyAccessor, int segmentIndex = 1)
        {
            var value = geoTol.PcdCommand.GetText(ENUM_FIELD_TYPES.FORM_TOLERANCE, segmentIndex).ToDouble();
            InvokePropertySetter(geoTol, GetName(propertyAccessor), value);
            return geoTol;
        }

        public static GeoTol SegmentBoundaryToCommand(this GeoTol geoTol, BoundarySymbolType boundary, int segmentIndex = 1)
        {
            // The boundary enum goes into the TP_MODIFIER toggle plus one, always at index 1, with
            // the segment chosen by the SEG qualifier.
            geoTol.PcdCommand.SetToggleStringEx(boundary.ToIntPlusOne(), ENUM_FIELD_TYPES.TP_MODIFIER, 1, $"SEG={segmentIndex}");
            return geoTol;
        }

        public static GeoTol SegmentBoundaryFromCommand(this GeoTol geoTol, Expression<Func<object>> propertyAccessor, int segmentIndex = 1)
        {
            var s = geoTol.PcdCommand.GetTextEx(ENUM_FIELD_TYPES.TP_MODIFIER, 1, $"SEG={segmentIndex}");
            // Reading starts from RFS: "MMC" gives MMB, "LMC" gives LMB, and "__" or any other
            // text leaves RFS.
            var b = BoundarySymbolType.RFS;

            switch (s)
            {
                case "MMC":
                    b = BoundarySymbolType.MMB;
                    break;
                case "LMC":
                    b = BoundarySymbolType.LMB;
                    break;
                case "__":
                    break;
            }

            InvokePropertySetter(geoTol, GetName(propertyAccessor), b);
            return geoTol;
        }

        public static GeoTol DatumMathToCommand(this GeoTol geoTol, FeatureFittingMathType mathType)
        {
            geoTol.PcdCommand.SetToggleStringEx(mathType.ToIntPlusOne(), ENUM_FIELD_TYPES.BF_MATH_TYPE, 0, "DATUMMATHTYPE");
            return geoTol;
        }

        public static GeoTol DatumMathFromCommand(this GeoTol geoTol, Expression<Func<object>> propertyAccessor)
        {
            var value = geoTol.PcdCommand.GetTextEx(ENUM_FIELD_TYPES.BF_MATH_TYPE, 0, "DATUMMATHTYPE") == "DEFAULT" ? FeatureFittingMathType.FeatureFittingMathTypeDefault : FeatureFittingMathType.FeatureFittingMathTypeBestFit;
            InvokePropertySetter(geoTol, GetName(propertyAccessor), value);
            return geoTol;
        }

        public static GeoTol DatumSizeReportToCommand(this GeoTol geoTol, bool reportDatumSize)
        {
            geoTol.PcdCommand.SetToggleStringEx(reportDatumSize ? ENUM_PCD_ON_OFF.DMIS_ON.ToIntPlusOne() : ENUM_PCD_ON_OFF.DMIS_OFF.ToIntPlusOne(), ENUM_FIELD_TYPES.SHOW_OPTIONS, 0, "DATUMSIZE");

            return geoTol;
        }

        public static GeoTol DatumSizeReportFromCommand(this GeoTol geoTol, Expression<Func<object>> propertyAccessor)
        {
            // Only the exact text "ON" reads back as true.
            var value = geoTol.PcdCommand.GetTextEx(ENUM_FIELD_TYPES.SHOW_OPTIONS, 0, "DATUMSIZE") == "ON";
            InvokePropertySetter(geoTol, GetName(propertyAccessor), value);
            return geoTol;
        }

        public static GeoTol IsProjectedZoneUsedToCommand(this GeoTol geoTol, bool IsProjectedZoneUsed, int SegIndex = 1)
        {
            // Writes "1" or "0" as text, using SegIndex both as the field index and in the SEG
            // qualifier.
            geoTol.PcdCommand.PutTextEx(IsProjectedZoneUsed ? "1" : "0", ENUM_FIELD_TYPES.USE_AXIS, SegIndex, $"SEG={SegIndex}");
            return geoTol;
        }

        public static GeoTol IsProjectedZoneUsedFromCommand(this GeoTol geoTol, Expression<Func<object>> propertyAccessor , int segmentIndex = 1)
        {
            // Only the exact text "(P)" reads back as true.
            var value = geoTol.PcdCommand.GetTextEx(ENUM_FIELD_TYPES.USE_AXIS, segmentIndex, $"SEG={segmentIndex}") == "(P)";
            InvokePropertySetter(geoTol, GetName(propertyAccessor), value);
            return geoTol;
        }

        public static GeoTol ProejctZoneToCommand(this GeoTol geoTol, double proejctZone, int segIndex = 1)
        {
            geoTol.PcdCommand.PutTextEx(proejctZone.ToString(), ENUM_FIELD_TYPES.DIM_LENGTH, segIndex, $"SEG={segIndex}");
            return geoTol;
        }

        public static GeoTol ProjectedZoneFromCommand(this GeoTol geoTol, Expression<Func<object>> propertyAccessor, int segmentIndex = 1)
        {
            var value = ToDouble(geoTol.PcdCommand.GetTextEx(ENUM_FIELD_TYPES.DIM_LENGTH, segmentIndex, $"SEG={segmentIndex}"));
            InvokePropertySetter(geoTol, GetName(propertyAccessor), value);
            return geoTol;
        }

        public static GeoTol DisplayTypeToCommand(this GeoTol geoTol, AlignmentType displayType)
        {
            geoTol.PcdCommand.SetToggleString(displayType.ToIntPlusOne(), ENUM_FIELD_TYPES.DISPLAY_TYPE, 0);
            return geoTol;
        }

        public static GeoTol DisplayTypeFromCommand(this GeoTol geoTol, Expression<Func<object>> propertyAccessor)
        {
            // The toggle value minus one gives the enum, the inverse of DisplayTypeToCommand.
            var value = (AlignmentType)(geoTol.PcdCommand.get_GetToggleValue(ENUM_FIELD_TYPES.DISPLAY_TYPE, 0) - 1);
            InvokePropertySetter(geoTol, GetName(propertyAccessor), value);
            return geoTol;
        }

        public static GeoTol PositionSegmentToCommand(this GeoTol geoTol, PositionSegment positionSegment, int segIndex = 1)
        {
            // Strips the enum type name from the member name and upper-cases the rest, so
            // PositionSegmentAXIS becomes "AXIS" and PositionSegmentPosition becomes "POSITION".
            geoTol.PcdCommand.PutText(positionSegment.ToString().Replace(nameof(PositionSegment), "").ToUpperInvariant(), ENUM_FIELD_TYPES.POSITION_SEGMENT, segIndex);
            return geoTol;
        }

        public static GeoTol PositionSegmentFromCommand(this GeoTol geoTol, Expression<Func<object>> propertyAccessor, int segmentIndex = 1)
        {
            // Only "AXIS" maps to the axis member; any other text reads as position.
            var value = geoTol.PcdCommand.GetText(ENUM_FIELD_TYPES.POSITION_SEGMENT, segmentIndex) == "AXIS" ? PositionSegment.PositionSegmentAXIS : PositionSegment.PositionSegmentPosition;
            InvokePropertySetter(geoTol, GetName(propertyAccessor), value);
            return geoTol;
        }

        public static GeoTol ToleranceZoneTypeToCommand(this GeoTol geoTol, ToleranceZoneType tzType, int segIndex = 1)
        {
            // SingleLimits writes nothing; other zone types go in as their plain enum value, with
            // no offset.
            if (tzType != ToleranceZoneType.SingleLimits)
            {
                geoTol.PcdCommand.SetToggleStringEx(tzType.ToInt(), ENUM_FIELD_TYPES.FCF_TOL_ZONE_TYPE, segIndex, $"SEG={segIndex}");
            }

            return geoTol;
        }

        public static GeoTol OrientationVectorToCommand(this GeoTol geoTol, Vector ortVec, int segIndex = 1)
        {
            // A null vector leaves the direction fields untouched; otherwise I, J and K are
            // written as text at index segIndex under SEG=segIndex.
            if (ortVec != null)
            {
                geoTol.PcdCommand.PutTextEx(ortVec.I.ToString(), ENUM_FIELD_TYPES.ANGVEC_I, segIndex, $"SEG={segIndex}");
                geoTol.PcdCommand.PutTextEx(ortVec.J.ToString(), ENUM_FIELD_TYPES.ANGVEC_J, segIndex, $"SEG={segIndex}");
                geoTol.PcdCommand.PutTextEx(ortVec.K.ToString(), ENUM_FIELD_TYPES.ANGVEC_K, segIndex, $"SEG={segIndex}");
            }

            return geoTol;
        }

        /// <summary>
        /// Makes a deep copy by serializing to JSON and back with Json.NET. The result is built as
        /// the static type T, so a value held in a base-type variable comes back as the base type.
        /// </summary>
        public static T CloneExt<T>(this T t) => JsonConvert.DeserializeObject<T>(JsonConvert.SerializeObject(t));
        
        public static GeoTolDatum GeoTolDatumFromCommand(this GeoTolDatum datum, int segmentIndex, int datumIndex)
        {
            return datum;
        }

        public static void SegmentToCommand(this GeoTol geoTol, GeoTolSegment segment, int segmentIndex)
        {
        }

        /// <summary>
        /// Probes SEGMENT_TOGGLE at index 1, 2, 3 and so on, stopping at the first empty text. With
        /// text at 1 and 2 and none at 3, the result is 2, and empty text at index 1 gives 0.
        /// </summary>
        public static int GetSegmentCount(this GeoTol geoTol)
        {
            int count = 0;
            
            while (true)
            {
                var v = geoTol.PcdCommand.GetText(ENUM_FIELD_TYPES.SEGMENT_TOGGLE, count + 1);
                if (v == "")
                {
                    break;
                }

                count++;
            }
            return count;
        }
    }

}
