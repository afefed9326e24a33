/*
 * Stores PC-DMIS commands as named entries in a data dictionary supplied by a subclass, along with
 * the command manager that creates them. Creating a command and renaming a key follow the same
 * order: register the key's metadata once, store the command under it with Set, then reset the
 * command's "MarkedFlag" to false. Error text comes from a resource manager loaded from the
 * RoughnessEvaluation assembly.
 */
using System;
using System.Resources;
using System.Windows.Forms;
using CytaVik.PCDMIS;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.CreationInfo.PCDMIS;
using System.Reflection;

namespace CytaVik.CustomCommands
{
    public class PCDMISCommandDataDictionaryHelper
    {
        #region Class members

        protected IDataDictionary DataDictionaryCommand;
        protected ICommandManager CommandManager;
        #endregion

        protected PCDMISCommandDataDictionaryHelper(IDataDictionary i_dd, ICommandManager i_CommandMgr)
        {
            DataDictionaryCommand = i_dd;
            CommandManager = i_CommandMgr;
        }

        #region DataDictionary Management

        /// <summary>
        /// Throws when the manager returns null, using the "CreateCommandError" resource text
        /// formatted with the requested type. If a command is already stored under the key, Set
        /// overwrites it.
        /// </summary>
        protected internal IToolkitCommand CreatePCDMISCommandInDataDictionary(string i_TheKeyID, DescendableCommandTypes i_DimType)
        {

            IPCDMISCommandManager pcdmisCommandManager = (IPCDMISCommandManager)CommandManager;
            IToolkitCommand dim1 = pcdmisCommandManager.CreatePCDMISCommand((int)i_DimType, true);

            if (dim1 == null)
            {
                throw new Exception(string.Format(ResourceMgr.GetString("CreateCommandError"), i_DimType));
            }

            CreateUniqueSerializableDataDictionaryEntry(i_TheKeyID);
            DataDictionaryCommand.Set(i_TheKeyID, dim1);

            dim1.Set("MarkedFlag", false);
            return dim1;
        }

        /// <summary>
        /// The Contains check means a key that already exists gets no second metadata entry, so
        /// repeated calls with the same name are harmless.
        /// </summary>
        protected internal void CreateUniqueSerializableDataDictionaryEntry(string i_Name)
        {
            if (!DataDictionaryCommand.Contains(i_Name))
            {
                DataDictionaryCommand.Add(null, new ToolkitMetaData(i_Name, false, true, false, COORDS.AXIS_NONE, COORDTYPE.CART, false, false, true));
            }

        }

        /// <summary>
        /// Does nothing when oldName is absent. Otherwise the stored command moves to newName and
        /// replaces any command already stored under that name.
        /// </summary>
        protected internal void renameKey(string oldName, string newName)
        {
            if (DataDictionaryCommand.Contains(oldName))
            {
                IToolkitCommand obj = DataDictionaryCommand.Get(oldName) as IToolkitCommand;
                DataDictionaryCommand.Remove(oldName);
                CreateUniqueSerializableDataDictionaryEntry(newName);
                DataDictionaryCommand.Set(newName, obj);
                obj.Set("MarkedFlag", false);
            }
        }
        /// <summary>
        /// Each get builds a new ResourceManager and loads the assembly again; nothing is cached
        /// between calls.
        /// </summary>
        protected static ResourceManager ResourceMgr
        {
            get
            {
                return new ResourceManager("RougnnessEvaluation.Properties.Resources", Assembly.Load("RoughnessEvaluation"));
            }
        }
        #endregion
    }
}
