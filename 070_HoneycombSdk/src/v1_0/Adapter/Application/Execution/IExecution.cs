/*
 * Defines the execution states, a dimension type code constant, and interfaces for named
 * dimensions. Each dimension holds a list of data entries, and each entry carries text, numeric,
 * code and index values.
 */
using System;
using System.Collections.Generic;

namespace Honeycomb.Sdk.v1_0.Adapter.Application.Execution
{
   public static class DimensionTypeCodes
   {
      public const Int32 DimensionLocation = 1000;
   }

   public enum ExecutionStates
   {
      StartExecution = 0,
      CancelExecution = 1,
      /// <summary>
      /// SuccessExecute below has the same value, 2. An EndExecution value therefore also equals
      /// SuccessExecute, and Enum.ToString may return either name.
      /// </summary>
      EndExecution = 2,
      ErrorExecution = 3,
      ExecutionNotStarted = 4,
      ManualRemeasure = 5,
      Executed = 6,
      FailedNotSupported = 7,
      /// <summary>
      /// A run that ended without error or cancel.
      /// </summary>
      SuccessExecute = EndExecution,
   }

   public interface IDimension
   {
      String Name { get; set; }

      String Id { get; set; }

      String Description { get; set; }

      IList<IDimensionData> Data { get; set; }
   }

   public interface IDimensionData
   {
      String Description { get; set; }

      String ValueString { get; set; }

      Double ValueNumerical { get; set; }

      Int32 Code { get; set; }

      Int32 Index { get; set; }
   }

   public interface IExecutionState
   {
      ExecutionStates Current { get; set; }
   }
}
