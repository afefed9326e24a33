/*
 * Tracks which columns and rows a table-format command shows, for several table kinds, and
 * converts that to and from a PCDLRN.Command. Each table kind has a list of ID/checked pairs whose
 * IDs come from one enum, filled by default with every value shown. TableFormat keeps one
 * TableSetting per table kind, and its Columns and Rows properties reach only the entry whose ID
 * equals tableID. fromPcdmisCommand must therefore set tableID before it stores the lists it
 * reads, and toPcdmisCommand writes only the lists of that current entry. Clone and CompareTo in
 * these classes give deep copies and equality-only tests, with -1 for any difference.
 */
using PCDLABLIB;
using PCDLRN;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// One column or row: its numeric ID, taken from an enum value or a command toggle, and whether
    /// it is shown.
    /// </summary>
    public class IDCheckPair
    {
        private int id;
        private bool isChecked;
        public int Id { get => id; set => id = value; }
        public bool IsChecked { get => isChecked; set => isChecked = value; }

        public IDCheckPair() { }
        public IDCheckPair(int inId, bool inChecked)
        {
            id = inId;
            isChecked = inChecked;
        }
    }

    /// <summary>
    /// Ordered list of ID/checked pairs. The order in which pairs are added is the order
    /// toPcdmisCommand writes them to a command. It adds a copy constructor, a deep Clone and the
    /// one-way equality test below.
    /// </summary>
    public class IDCheckPairList : List<IDCheckPair>, System.ICloneable, System.IComparable
    {
        public IDCheckPairList()
        {
        }

        /// <summary>
        /// Copies each pair into a new object, so later edits to the pairs of either list do not
        /// reach the other.
        /// </summary>
        public IDCheckPairList(IDCheckPairList input)
        {
            foreach (IDCheckPair p in input)
            {
                Add(new IDCheckPair(p.Id, p.IsChecked));
            }
        }

        /// <summary>
        /// Equality test only: for each pair here, the pair with the same ID in the other list must
        /// have the same flag. IDs present only in the other list are ignored, so a.CompareTo(b)
        /// can be 0 while b.CompareTo(a) is -1. If an ID here is absent from the other list, the
        /// lists are reported as unequal.
        /// </summary>
        public virtual int CompareTo(object obj)
        {
            if(!(obj is IDCheckPairList))
            {
                return -1;
            }
            IDCheckPairList input = obj as IDCheckPairList;
            foreach (IDCheckPair pair in this)
            {
                // Find returns the first pair with that ID, so if the other list holds an ID
                // twice, only its first pair is checked.
                IDCheckPair other = input.Find(item => item.Id == pair.Id);
                if (other == null || pair.IsChecked != other.IsChecked)
                {
                    return -1;
                }
            }

            return 0;
        }

        /// <summary>
        /// Always builds a plain IDCheckPairList. The derived lists override this so that their
        /// clones keep their own type.
        /// </summary>
        public virtual object Clone()
        {
            IDCheckPairList newIDList = new IDCheckPairList();
            for(int i = 0; i < this.Count; i++) {
                IDCheckPair pair = new IDCheckPair(this[i].Id, this[i].IsChecked);
                newIDList.Add(pair);
            }
            return newIDList;
        }
    }

    /// <summary>
    /// Row list for a table, with one pair per RowIDEnum value. The column lists below follow the
    /// same pattern for constructors, Clone and CompareTo, each with its own enum.
    /// </summary>
    class TableRows : IDCheckPairList
    {
        /// <summary>
        /// Starts with every RowIDEnum value shown, in the order Enum.GetValues returns them.
        /// </summary>
        public TableRows() : base()
        {
            // Add rows with ID and set them default to show
            foreach (RowIDEnum item in System.Enum.GetValues(typeof(RowIDEnum)))
            {
                Add(new IDCheckPair((int)item, true));
            }
        }

        /// <summary>
        /// Copies input first. When input is not already a TableRows, every default row is then
        /// appended after the copied pairs: a plain list of two pairs becomes those two followed by
        /// the full default set. Clone passes a TableRows, so a clone gets only the copied pairs.
        /// </summary>
        public TableRows(IDCheckPairList input) : base(input)
        {
            if (input is TableRows == false)
            {
                // Add rows with ID and set them default to show
                foreach (RowIDEnum item in System.Enum.GetValues(typeof(RowIDEnum)))
                {
                    Add(new IDCheckPair((int)item, true));
                }
            }
        }

        public override object Clone()
        {
            return new TableRows(this);
        }

        /// <summary>
        /// A list of any other class, even a plain IDCheckPairList with the same pairs, counts as
        /// different. Only a TableRows reaches the base ID-by-ID test.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is TableRows))
            {
                return -1;
            }
            return base.CompareTo(obj);
        }

    }

    /// <summary>
    /// Column list for the basic table, built from BasicTableColumnIDEnum with every column shown
    /// by default.
    /// </summary>
    class BasicTableColumns : IDCheckPairList
    {
        public BasicTableColumns() : base()
        {
            // Add rows with ID and set them default to show
            foreach (BasicTableColumnIDEnum item in System.Enum.GetValues(typeof(BasicTableColumnIDEnum)))
            {
                Add(new IDCheckPair((int)item, true));
            }
        }

        /// <summary>
        /// Same copy rule as TableRows: an input of another class gets the default columns appended
        /// after its own pairs.
        /// </summary>
        public BasicTableColumns(IDCheckPairList input) : base(input)
        {
            if (input is BasicTableColumns == false)
            {
                // Add rows with ID and set them default to show
                foreach (BasicTableColumnIDEnum item in System.Enum.GetValues(typeof(BasicTableColumnIDEnum)))
                {
                    Add(new IDCheckPair((int)item, true));
                }
            }
        }

        public override object Clone()
        {
            return new BasicTableColumns(this);
        }

        /// <summary>
        /// Rejects every other list class before the base comparison. A default-built
        /// BasicTableColumns therefore never equals a plain list read from a command.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is BasicTableColumns))
            {
                return -1;
            }
            return base.CompareTo(obj);
        }

    }

    /// <summary>
    /// Column list for the size table, from SizeTableColumnIDEnum, with the same defaults, copy
    /// rule and class check as BasicTableColumns.
    /// </summary>
    class SizeTableColumns : IDCheckPairList
    {
        public SizeTableColumns() : base()
        {
            // Add rows with ID and set them default to show
            foreach (SizeTableColumnIDEnum item in System.Enum.GetValues(typeof(SizeTableColumnIDEnum)))
            {
                Add(new IDCheckPair((int)item, true));
            }
        }

        public SizeTableColumns(IDCheckPairList input) : base(input)
        {
            if (input is SizeTableColumns == false)
            {
                // Add rows with ID and set them default to show
                foreach (SizeTableColumnIDEnum item in System.Enum.GetValues(typeof(SizeTableColumnIDEnum)))
                {
                    Add(new IDCheckPair((int)item, true));
                }
            }
        }

        public override object Clone()
        {
            return new SizeTableColumns(this);
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is SizeTableColumns))
            {
                return -1;
            }
            return base.CompareTo(obj);
        }

    }

    /// <summary>
    /// Column list for the dimension format, from DimensionFormatColumnIDEnum, following the
    /// BasicTableColumns pattern.
    /// </summary>
    class DimensionFormatColumns : IDCheckPairList
    {
        public DimensionFormatColumns() : base()
        {
            // Add rows with ID and set them default to show
            foreach (DimensionFormatColumnIDEnum item in System.Enum.GetValues(typeof(DimensionFormatColumnIDEnum)))
            {
                Add(new IDCheckPair((int)item, true));
            }
        }

        public DimensionFormatColumns(IDCheckPairList input) : base(input)
        {
            if (input is DimensionFormatColumns == false)
            {
                // Add rows with ID and set them default to show
                foreach (DimensionFormatColumnIDEnum item in System.Enum.GetValues(typeof(DimensionFormatColumnIDEnum)))
                {
                    Add(new IDCheckPair((int)item, true));
                }
            }
        }

        public override object Clone()
        {
            return new DimensionFormatColumns(this);
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is DimensionFormatColumns))
            {
                return -1;
            }
            return base.CompareTo(obj);
        }
    }

    /// <summary>
    /// Column list for the ISO 8015 dimension format, from its own enum, following the
    /// BasicTableColumns pattern.
    /// </summary>
    class ISO8015DimensionFormatColumns : IDCheckPairList
    {
        public ISO8015DimensionFormatColumns() : base()
        {
            // Add rows with ID and set them default to show
            foreach (ISO8015DimensionFormatColumnIDEnum item in System.Enum.GetValues(typeof(ISO8015DimensionFormatColumnIDEnum)))
            {
                Add(new IDCheckPair((int)item, true));
            }
        }

        public ISO8015DimensionFormatColumns(IDCheckPairList input) : base(input)
        {
            if (input is ISO8015DimensionFormatColumns == false)
            {
                // Add rows with ID and set them default to show
                foreach (ISO8015DimensionFormatColumnIDEnum item in System.Enum.GetValues(typeof(ISO8015DimensionFormatColumnIDEnum)))
                {
                    Add(new IDCheckPair((int)item, true));
                }
            }
        }

        public override object Clone()
        {
            return new ISO8015DimensionFormatColumns(this);
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is ISO8015DimensionFormatColumns))
            {
                return -1;
            }
            return base.CompareTo(obj);
        }
    }

    /// <summary>
    /// Column list for the position table, from PositionTableColumnIDEnum, following the
    /// BasicTableColumns pattern.
    /// </summary>
    class PositionTableColumns : IDCheckPairList
    {
        public PositionTableColumns() : base()
        {
            // Add rows with ID and set them default to show
            foreach (PositionTableColumnIDEnum item in System.Enum.GetValues(typeof(PositionTableColumnIDEnum)))
            {
                Add(new IDCheckPair((int)item, true));
            }
        }

        public PositionTableColumns(IDCheckPairList input) : base(input)
        {
            if (input is PositionTableColumns == false)
            {
                // Add rows with ID and set them default to show
                foreach (PositionTableColumnIDEnum item in System.Enum.GetValues(typeof(PositionTableColumnIDEnum)))
                {
                    Add(new IDCheckPair((int)item, true));
                }
            }
        }

        public override object Clone()
        {
            return new PositionTableColumns(this);
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is PositionTableColumns))
            {
                return -1;
            }
            return base.CompareTo(obj);
        }
    }

    /// <summary>
    /// Column list for the datum shift table, from DatumShiftTableColumnIDEnum, following the
    /// BasicTableColumns pattern.
    /// </summary>
    class DatumShiftTableColumns : IDCheckPairList
    {
        public DatumShiftTableColumns() : base()
        {
            // Add rows with ID and set them default to show
            foreach (DatumShiftTableColumnIDEnum item in System.Enum.GetValues(typeof(DatumShiftTableColumnIDEnum)))
            {
                Add(new IDCheckPair((int)item, true));
            }
        }

        public DatumShiftTableColumns(IDCheckPairList input) : base(input)
        {
            if (input is DatumShiftTableColumns == false)
            {
                // Add rows with ID and set them default to show
                foreach (DatumShiftTableColumnIDEnum item in System.Enum.GetValues(typeof(DatumShiftTableColumnIDEnum)))
                {
                    Add(new IDCheckPair((int)item, true));
                }
            }
        }

        public override object Clone()
        {
            return new DatumShiftTableColumns(this);
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is DatumShiftTableColumns))
            {
                return -1;
            }
            return base.CompareTo(obj);
        }
    }

    /// <summary>
    /// Column list for the summary table, from SummaryTableColumnIDEnum, following the
    /// BasicTableColumns pattern.
    /// </summary>
    class SummaryTableColumns : IDCheckPairList
    {
        public SummaryTableColumns() : base()
        {
            // Add rows with ID and set them default to show
            foreach (SummaryTableColumnIDEnum item in System.Enum.GetValues(typeof(SummaryTableColumnIDEnum)))
            {
                Add(new IDCheckPair((int)item, true));
            }
        }

        public SummaryTableColumns(IDCheckPairList input) : base(input)
        {
            if (input is SummaryTableColumns == false)
            {
                // Add rows with ID and set them default to show
                foreach (SummaryTableColumnIDEnum item in System.Enum.GetValues(typeof(SummaryTableColumnIDEnum)))
                {
                    Add(new IDCheckPair((int)item, true));
                }
            }
        }

        public override object Clone()
        {
            return new SummaryTableColumns(this);
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is SummaryTableColumns))
            {
                return -1;
            }
            return base.CompareTo(obj);
        }
    }
    /// <summary>
    /// Column list for the orientation table, from OrientationTableColumnIDEnum, following the
    /// BasicTableColumns pattern.
    /// </summary>
    class OrientationTableColumns : IDCheckPairList
    {
        public OrientationTableColumns() : base()
        {
            // Add rows with ID and set them default to show
            foreach (OrientationTableColumnIDEnum item in System.Enum.GetValues(typeof(OrientationTableColumnIDEnum)))
            {
                Add(new IDCheckPair((int)item, true));
            }
        }

        public OrientationTableColumns(IDCheckPairList input) : base(input)
        {
            if (input is OrientationTableColumns == false)
            {
                // Add rows with ID and set them default to show
                foreach (OrientationTableColumnIDEnum item in System.Enum.GetValues(typeof(OrientationTableColumnIDEnum)))
                {
                    Add(new IDCheckPair((int)item, true));
                }
            }
        }

        public override object Clone()
        {
            return new OrientationTableColumns(this);
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is OrientationTableColumns))
            {
                return -1;
            }
            return base.CompareTo(obj);
        }
    }

    /// <summary>
    /// Column list for textual analysis, from TextualAnalysisColumnIDEnum, following the
    /// BasicTableColumns pattern.
    /// </summary>
    class TextualAnalysisColumns : IDCheckPairList
    {
        public TextualAnalysisColumns() : base()
        {
            // Add rows with ID and set them default to show
            foreach (TextualAnalysisColumnIDEnum item in System.Enum.GetValues(typeof(TextualAnalysisColumnIDEnum)))
            {
                Add(new IDCheckPair((int)item, true));
            }
        }

        public TextualAnalysisColumns(IDCheckPairList input) : base(input)
        {
            if (input is TextualAnalysisColumns == false)
            {
                // Add rows with ID and set them default to show
                foreach (TextualAnalysisColumnIDEnum item in System.Enum.GetValues(typeof(TextualAnalysisColumnIDEnum)))
                {
                    Add(new IDCheckPair((int)item, true));
                }
            }
        }

        public override object Clone()
        {
            return new TextualAnalysisColumns(this);
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is TextualAnalysisColumns))
            {
                return -1;
            }
            return base.CompareTo(obj);
        }
    }

    /// <summary>
    /// Pairs a table ID with its column and row lists. The parameterized constructor stores the
    /// lists by reference, so the caller still shares them. The default constructor leaves both
    /// lists null.
    /// </summary>
    class TableSetting
    {
        private TableIDEnum tableId = TableIDEnum.Empty;
        private IDCheckPairList columns;
        private IDCheckPairList rows;

        // Properties
        public TableIDEnum TableId { get => tableId; set => tableId = value; }
        public IDCheckPairList Columns { get => columns; set => columns = value; }
        public IDCheckPairList Rows { get => rows; set => rows = value; }

        public TableSetting()
        {
        }

        public TableSetting(TableIDEnum inID, IDCheckPairList inColumns, IDCheckPairList inRows)
        {
            tableId = inID;
            columns = inColumns;
            rows = inRows;
        }
    }

    /// <summary>
    /// Table format command element
    /// Currently it doesn't support editting table columns and label name, 
    /// allowing editting the original columns and label first, then fetch the table doc, 
    /// modify it and convert it using this to fetch
    /// Document used to create PCDL SDK: PCDLRN
    /// </summary>
    public class TableFormat : Element
    {
        /// <summary>
        /// Selects which settingOptions entry Columns and Rows use. It is Empty until a command is
        /// read or the property is set.
        /// </summary>
        private TableIDEnum tableID = TableIDEnum.Empty;
        private GRIDRESIZETYPE displayType;
        /// <summary>
        /// Looked up by TableId. initialSettingOptions gives one entry for Empty and one for each
        /// table kind it lists.
        /// </summary>
        private List<TableSetting> settingOptions = new List<TableSetting>();

        // Properties
        public TableIDEnum TableID { get => tableID; set => tableID = value; }
        public GRIDRESIZETYPE DisplayType { get => displayType; set => displayType = value; }
        // Column name and check state pair
        // Currently, the ordering of columns displayed on the UI doesn't fit the ordering in the pcdlrn file,
        // therefore, when serializing the command, ordering is unknown to caller. 
        public IDCheckPairList Columns 
        { 
            get 
            {
                // If tableID matches no entry, Find returns null and this throws
                // NullReferenceException. Every ID added by initialSettingOptions matches. With
                // tableID Empty this returns an empty list.
                return settingOptions.Find(item => item.TableId == tableID).Columns;
            }
            set 
            {
                // Replaces the list in the current table's entry only. Lists stored for other
                // tables are untouched and reappear if TableID is switched back to them.
                settingOptions.Find(item => item.TableId == tableID).Columns = value;
            }
        }
        // Row name and check state pair
        public IDCheckPairList Rows
        {
            get
            {
                return settingOptions.Find(item => item.TableId == tableID).Rows;
            }
            set
            {
                settingOptions.Find(item => item.TableId == tableID).Rows = value;
            }
        }
        public override List<OBTYPE> SupportedCommandTypes { get => new List<OBTYPE>() { OBTYPE.TABLE_FORMAT }; }
        public TableFormat()
        {
            initialize();
        }

        public TableFormat(PCDLRN.Command cmd)
        {
            initialize();
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Rebuilds fresh default entries, then replaces only the current table's rows and columns
        /// with clones of input's. The other tables in the copy keep their defaults, not input's
        /// values. tableID is assigned first because the Rows and Columns setters look it up.
        /// </summary>
        public TableFormat(TableFormat input)
        {
            tableID = input.TableID;
            displayType = input.DisplayType;
            initialSettingOptions();
            // Clone is virtual, so a typed list such as TableRows clones to its own class and a
            // plain list read from a command stays plain.
            this.Rows = input.Rows.Clone() as IDCheckPairList;
            this.Columns = input.Columns.Clone() as IDCheckPairList;
        }

        private void initialize()
        {
            tableID = TableIDEnum.Empty;
            // Default display type used until a command is read.
            displayType = GRIDRESIZETYPE.RESIZEGRID;
            initialSettingOptions();
        }

        /// <summary>
        /// One entry per supported table, each starting with every column and row shown, and an
        /// entry without columns or rows for Empty, the ID of a table format not yet read.
        /// </summary>
        private void initialSettingOptions()
        {
            // Replacing the whole list discards any lists set earlier. This is why the copy
            // constructor calls it before assigning Rows and Columns.
            settingOptions = new List<TableSetting>();
            // The Empty entry lets Columns and Rows be read and written before any table is
            // chosen.
            settingOptions.Add(new TableSetting(TableIDEnum.Empty, new IDCheckPairList(), new IDCheckPairList()));
            settingOptions.Add(new TableSetting(TableIDEnum.BASIC_TABLE, new BasicTableColumns(), new TableRows()));
            settingOptions.Add(new TableSetting(TableIDEnum.DATUM_SHIFT_TABLE, new DatumShiftTableColumns(), new TableRows()));
            settingOptions.Add(new TableSetting(TableIDEnum.DIMENSION_FORMAT, new DimensionFormatColumns(), new TableRows()));
            settingOptions.Add(new TableSetting(TableIDEnum.ISO8015_DIMENSION_FORMAT, new ISO8015DimensionFormatColumns(), new TableRows()));
            settingOptions.Add(new TableSetting(TableIDEnum.ORIENTATION_TABLE, new OrientationTableColumns(), new TableRows()));
            settingOptions.Add(new TableSetting(TableIDEnum.POSITION_TABLE, new PositionTableColumns(), new TableRows()));
            settingOptions.Add(new TableSetting(TableIDEnum.SIZE_TABLE, new SizeTableColumns(), new TableRows()));
            settingOptions.Add(new TableSetting(TableIDEnum.SUMMARY_TABLE, new SummaryTableColumns(), new TableRows()));
            settingOptions.Add(new TableSetting(TableIDEnum.TEXTUAL_ANALYSIS, new TextualAnalysisColumns(), new TableRows()));
        }

        public override object Clone()
        {
            return new TableFormat(this);
        }

        public override PCDLRN.Command CreateCommand(PartProgram partProgram)
        {
            // If Add returns null, toPcdmisCommand returns false on it and null is returned.
            PCDLRN.Command cmd = partProgram.Commands.Add(OBTYPE.TABLE_FORMAT, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        /// <summary>
        /// Equality only. Columns and Rows are taken from the current entry on each side, and the
        /// list's own CompareTo runs. The result therefore depends on the list's runtime class: a
        /// typed default list equals only the same class, while a plain list read from a command
        /// uses the base test.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if(!(obj is TableFormat))
            {
                return -1;
            }
            TableFormat input = obj as TableFormat;
            if (tableID != input.tableID ||
                displayType != input.displayType)
            {
                return -1;
            }

            if (Columns.CompareTo(input.Columns) != 0 ||
                Rows.CompareTo(input.Rows) != 0)
            {
                return -1;
            }

            return 0;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {

            if (cmd == null || cmd.Type != PCDLRN.OBTYPE.TABLE_FORMAT)
            {
                return false;
            }

            // tableID must be set before Columns and Rows are assigned below, because those
            // setters store the lists in the entry for this ID. A toggle value with no matching
            // entry makes those setters throw.
            tableID = (TableIDEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.DISPLAY_ID);
            displayType = (GRIDRESIZETYPE)(cmd.get_GetToggleValue(ENUM_FIELD_TYPES.DISPLAY_TYPE));

            // Field indexes on the command are 1-based, hence i + 1. With a count of 3, columns 1,
            // 2 and 3 are read.
            int count = cmd.get_GetDataTypeCount(PCDLRN.ENUM_FIELD_TYPES.COLUMN_ID);
            IDCheckPairList idlist = new IDCheckPairList();
            for (int i = 0; i < count; i++)
            {
                int item = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.COLUMN_ID, i + 1);
                // Column visibility is read as an expression string. Only exactly "1" counts as
                // shown, so "0" or "1.0" read as hidden.
                bool show = (cmd.GetExpression(PCDLRN.ENUM_FIELD_TYPES.SHOW_COLUMN, i + 1) == "1");
                idlist.Add(new IDCheckPair(item, show));
            }
            // Replaces the typed default list with a plain IDCheckPairList, in the order the
            // command holds the columns.
            Columns = idlist;

            count = cmd.get_GetDataTypeCount(PCDLRN.ENUM_FIELD_TYPES.ROW_ID);
            IDCheckPairList idlist2 = new IDCheckPairList();
            for (int i = 0; i < count; i++)
            {
                int item = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.ROW_ID, i + 1);
                // Row visibility is a toggle instead: 2 means shown and any other value hidden,
                // unlike the expression used for columns.
                bool show = (cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SHOW_ROW, i + 1) == 2);
                idlist2.Add(new IDCheckPair(item, show));
            }
            Rows = idlist2;

            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd == null || cmd.Type != PCDLRN.OBTYPE.TABLE_FORMAT)
            {
                return false;
            }

            cmd.SetToggleString((int)tableID, PCDLRN.ENUM_FIELD_TYPES.DISPLAY_ID);
            cmd.SetToggleString((int)displayType, PCDLRN.ENUM_FIELD_TYPES.DISPLAY_TYPE);

            // Writes each pair at its 1-based list position, so the order in Columns becomes the
            // order in the command. The ID is written into each slot together with its visibility.
            int index = 0;
            foreach (IDCheckPair item in Columns)
            {
                cmd.SetToggleString(item.Id, PCDLRN.ENUM_FIELD_TYPES.COLUMN_ID, index + 1);
                // Shown is written as the expression "1" and hidden as "0", matching the read
                // side.
                cmd.SetExpression(item.IsChecked ? "1" : "0", PCDLRN.ENUM_FIELD_TYPES.SHOW_COLUMN, index + 1);
                index += 1;
            }
            index = 0;
            foreach (IDCheckPair item in Rows)
            {
                cmd.SetToggleString(item.Id, PCDLRN.ENUM_FIELD_TYPES.ROW_ID, index + 1);
                // Rows use toggle 2 for shown and 1 for hidden, matching the read side.
                cmd.SetToggleString(item.IsChecked ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.SHOW_ROW, index + 1);
                index += 1;
            }

            return true;
        }
    }
}
