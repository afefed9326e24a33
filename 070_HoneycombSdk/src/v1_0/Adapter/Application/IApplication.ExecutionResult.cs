using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace Honeycomb.Sdk.v1_0.Adapter.Application
{
   /// <summary>
   ///    The infra definition of the results of the application adapter's 'Execute' functionality.
   /// </summary>
   public interface IExecutionResult
   {
      /// <summary>
      /// Node of the file that was run; Save writes its UID into service.metadata.
      /// </summary>
      IFile File { get; set; }

      String Name { get; set; }

      DateTime DateTime { get; set; }

      /// <summary>
      /// A value of -1 in Passed or Failed marks a result that could not be decoded, which makes
      /// IsValid false.
      /// </summary>
      Int64 Passed { get; set; }

      Int64 Failed { get; set; }

      Int64 Warnings { get; set; }

      IList<String> ReportFilePaths { get; }

      /// <summary>
      /// Reads the folder name itself, so the path passed in must be the encoded archive folder and
      /// not its parent.
      /// </summary>
      IExecutionResult Load(String i_ArchivePath);

      Boolean Save(String i_ArchivePath);
   }

   /// <summary>
   ///    The infra definition of the results of the application adapter's 'Execute' functionality.
   /// </summary>
   public class ExecutionResult : IExecutionResult
   {
      /// <summary>
      /// Name of the measurement routine that was executed
      /// </summary>
      public String Name { get; set; }

      /// <summary>
      ///    Date and time that the execution finished. (set to default date/time for a result read from a measurement archive)
      /// </summary>
      public DateTime DateTime { get; set; }

      /// <summary>
      ///    Number of tests passed
      /// </summary>
      public Int64 Passed { get; set; }

      /// <summary>
      ///    Number of tests failed
      /// </summary>
      public Int64 Failed { get; set; }

      /// <summary>
      ///    Number of warning hits logged
      /// </summary>
      public Int64 Warnings { get; set; }

      /// <summary>
      /// List of path to Files to submit report files
      /// </summary>
      public IList<String> ReportFilePaths { get; private set; }
      
      /// <summary>
      /// File that was tested
      /// </summary>
      public IFile File { get; set; }

      /// <summary>
      /// Conditions that need to be fulfilled for the file to be valid
      /// </summary>
      public Boolean IsValid => this.Passed != -1 && this.Failed != -1;

      /// <summary>
      /// The list starts empty so that Save can loop over it without a null check.
      /// </summary>
      public ExecutionResult()
      {
         this.ReportFilePaths = new List<String>();
      }

      /// <summary>
      /// Separator between fields in an archive folder name; a Name that contains '^' makes the
      /// name fail to parse.
      /// </summary>
      private static readonly Char Delimiter = '^';
      /// <summary>
      /// Positions after splitting on the delimiter. Index 0 is empty because the name starts with
      /// the delimiter.
      /// </summary>
      private static class EncodedIndexes
      {
         public const Int32 Name = 1;
         public const Int32 Passed = 2;
         public const Int32 Failed = 3;
         public const Int32 Warnings = 4;
         public const Int32 Date = 5;
      }

      /// <summary>
      /// Load an result from an archive path
      /// </summary>
      /// <param name="i_ArchivePath">Path of the archive</param>
      /// <returns>Null if load fails or the loaded ExecutionResult</returns>
      public IExecutionResult Load(String i_ArchivePath)
      {
         // Fills this instance in place; a failed parse sets the counts to -1, which IsValid then
         // rejects.
         ExecutionResult.FromEncodedExecutionResultFilename(i_ArchivePath, this);

         if (!this.IsValid)
            return null;
         else
         {
            // Every file in the folder except *.metadata is treated as a report. GetFiles returns
            // full paths.
            this.ReportFilePaths = (new List<String>(Directory.GetFiles(i_ArchivePath).Except(Directory.GetFiles(i_ArchivePath, "*.metadata")))).ToList();
            return this;
         }
      }

      /// <summary>
      /// Save an ExecutionResult to an archive path
      /// </summary>
      /// <param name="i_ArchivePath">Path of the archive</param>
      public Boolean Save(String i_ArchivePath)
      {
         // Any single copy that fails marks the whole save as failed, but the remaining reports
         // are still copied.
         Boolean succeeded = true;
         try
         {
            var archiveFilename = this.GenerateArchiveFolderName();
            var archiveFilePath = Path.Combine(i_ArchivePath, archiveFilename);
            // Creates the folder, along with any missing parent folders, and does nothing if it
            // already exists.
            Directory.CreateDirectory(archiveFilePath);

            foreach (var reportFilePath in this.ReportFilePaths)
            {
               try         
               {
                  var reportFileName = Path.GetFileName(reportFilePath);
                  // A report whose target name already exists in the folder makes Copy throw,
                  // which is recorded as a failure.
                  if (reportFileName != null)
                     System.IO.File.Copy(reportFilePath, Path.Combine(archiveFilePath, reportFileName));
               }
               catch
               {
                  succeeded = false;
               }
            }

            if(this.File != null)
            {
               // The file has the .metadata extension so that Load leaves it out of the report
               // list.
               var metaFilePath = Path.Combine(archiveFilePath, "service.metadata");

               using (var outputFile = new StreamWriter(metaFilePath))
               {
                  outputFile.WriteLine(this.File.UID);
               }
            }
         }
         catch
         {
            succeeded = false;
         }

         return succeeded;
      }

      private String GenerateArchiveFolderName()
      {
         // For example, Name "a.prg" with counts 5, 1 and 0 gives "^a.prg^5^1^0^<filetime>".
         // Splitting that yields 6 parts, which matches the check in the parser. The time comes
         // from the clock, not from the DateTime property.
         return string.Format(
            "{0}{1}{2}{3}{4}{5}{6}{7}{8}{9}", Delimiter, Path.GetFileName(this.Name), Delimiter, this.Passed, Delimiter, this.Failed
            , Delimiter, this.Warnings, Delimiter, DateTime.Now.ToFileTimeUtc());
      }

      /// <summary>
      /// Return an execution result object from a encoded path.
      /// </summary>
      /// <param name="i_EncodedExecutionResultFilename">Encoded Path</param>
      /// <returns>IExecutionResult</returns>
      public static IExecutionResult CreateFromFolderName(String i_EncodedExecutionResultFilename)
      {
         // Returns a fresh object; on failure its counts are -1 rather than the method returning
         // null.
         return ExecutionResult.FromEncodedExecutionResultFilename(i_EncodedExecutionResultFilename, new ExecutionResult());
      }

      /// <summary>
      /// Load an executionResult object from a encoded path.
      /// WARNING: DO NOT USE THIS FOR NEW CODE, use instead<see cref="ExecutionResult.Load"/>
      /// </summary>
      /// <param name="i_EncodedExecutionResultFilename">Encoded Path</param>
      /// <param name="i_ExecutionResult">Adapter of IExecutionResult implementation to receivie the loaded data. No new object created if else</param>
      /// <returns>IExecutionResult of i_ExecutionResult</returns>
      public static IExecutionResult FromEncodedExecutionResultFilename(String i_EncodedExecutionResultFilename, IExecutionResult i_ExecutionResult)
      {
         try
         {
            // A null or empty name leaves the target object untouched, so its earlier counts stay
            // as they were.
            if (!String.IsNullOrEmpty(i_EncodedExecutionResultFilename))
            {
               String[] result = i_EncodedExecutionResultFilename.Split(Delimiter);
               // Exactly 6 parts are required; an extra delimiter in the name or a full path
               // containing '^' is rejected.
               if (result.Length != 6 || String.IsNullOrEmpty(result[EncodedIndexes.Name]))
               {
                  i_ExecutionResult.Passed = -1;
                  i_ExecutionResult.Failed = -1;
                  i_ExecutionResult.Warnings = -1;
               }
               else
               {
                  // Drops the extension, so Name "a.prg" is read back as "a".
                  i_ExecutionResult.Name = Path.GetFileNameWithoutExtension(result[EncodedIndexes.Name]);
                  i_ExecutionResult.Passed = Int64.Parse(result[EncodedIndexes.Passed]);
                  i_ExecutionResult.Failed = Int64.Parse(result[EncodedIndexes.Failed]);
                  i_ExecutionResult.Warnings = Int64.Parse(result[EncodedIndexes.Warnings]);
                  // The stored value is a UTC file time and is shown in local time.
                  i_ExecutionResult.DateTime = DateTime.FromFileTimeUtc(Int64.Parse(result[EncodedIndexes.Date])).ToLocalTime();
               }
            }
         }
         catch
         {
            // Parse errors, such as a count that is not numeric, end up in the same invalid state
            // as a malformed name.
            i_ExecutionResult.Passed = -1;
            i_ExecutionResult.Failed = -1;
            i_ExecutionResult.Warnings = -1;
         }

         return i_ExecutionResult;
      }
   }
}
