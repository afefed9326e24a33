/*
 * Plain settings holder for a cone feature: a type, a Trace value with a TraceExpression string,
 * and a circle reference type.
 */
using CalypsoConverter.Models.Dimensions;
using CalypsoConverter.Services;
using System;

namespace CalypsoConverter.Models.Features
{
    public class ConeMethod
    {
        public ConeTypeEnum Type { get; set; }

        public double Trace { get; set; }

        public string TraceExpression { get; set; }

        public ConeCircleRefTypeEnum ConeCircleRefType { get; set; }

        public ConeMethod()
        {
           
        }

    }
}
