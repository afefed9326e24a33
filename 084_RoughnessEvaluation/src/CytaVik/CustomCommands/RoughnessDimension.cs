/*
 * Builds the set of PC-DMIS dimension commands that report a roughness evaluation, and keeps the
 * evaluation's settings as plain properties. The command passed to the constructor has two roles:
 * it is the data dictionary that stores the created commands, and it supplies the command manager.
 * It is also kept as a RoughnessEvaluation so its displayed dimension names can be read.
 * CreateNewPCDMISDimensionList reads DimensionID and those names, so both must be ready before it
 * is called.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using CytaVik.PCDMIS;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.CreationInfo.PCDMIS;
using CytaVik.Toolkit.Common.ExceptionReporting;
using CytaVik.Toolkit.Editors.Templates;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.Report;
using CytaVik.Toolkit.Report.Targets;
using CytaVik.Toolkit.Report.Ticket;
using CytaVik.Toolkit.Report.Targets.SubReportTarget;

namespace CytaVik.CustomCommands
{
    public class RoughnessDimension : PCDMISCommandDataDictionaryHelper, IPCDMISDimensionHelper, IEmptyRuleInReporting
    {
        readonly RoughnessEvaluation roughnessEvaluation;

        #region Contructors.
        public RoughnessDimension(IToolkitCommand toolkitCommand)
            : base(toolkitCommand, toolkitCommand.CommandManager)
        {
            this.MeasuredResultDictionaryKey = "";
            // The as cast yields null when the command is not a RoughnessEvaluation.
            roughnessEvaluation = toolkitCommand as RoughnessEvaluation;
        }

        #endregion
        public void renameInternalDimension(string oldName, string newName)
        {
            this.renameKey(oldName, newName);
        }

        public List<IToolkitCommand> CreateNewPCDMISDimensionList()
        {
            // The list has a fixed order: the main dimension under DimensionID, then one quality
            // command per displayed name, then the maximum command. For example, two displayed
            // names give a list of four commands.
            List<IToolkitCommand> dimensionList = new List<IToolkitCommand> { CreatePCDMISCommandInDataDictionary(this.DimensionID, DescendableCommandTypes.UserDefinedDimension) };
            foreach (string columnsEntry in roughnessEvaluation.DimensionNamesDisplayed)
            {
                dimensionList.Add(CreatePCDMISCommandInDataDictionary(columnsEntry, DescendableCommandTypes.UserDefinedDimensionQuality));
            }
            dimensionList.Add(CreatePCDMISCommandInDataDictionary("", DescendableCommandTypes.UserDefinedDimensionMaximum));

            return dimensionList;
        }

        #region Cmmand Properties
        public string DimensionID { get; set; }
        public string MeasuredResultDictionaryKey { get; set; }

        //Reporting
        public int ReportOutputType { get; set; }
        
        //Roughness Specific members       
        public int polynomialDegree { get; set; }
        /// <summary>
        /// These settings are only stored here; no code in this class reads or checks their values.
        /// </summary>
        public double lambdaF { get; set; }
        public string lambdaFFilter { get; set; }
        public double lambdaS { get; set; }
        public string lambdSFilter { get; set; }
        public double lambdaC { get; set; }
        public string lambdaCISO4287Filter { get; set; }
        public string lambdaCISO13565Filter { get; set; }
        public int numOfSections { get; set; }
        public double traverseLength { get; set; }
        public double evalLength { get; set; }
        public double pointDistance { get; set; }
        public bool reportPlot { get; set; }

        #endregion
    }
}
