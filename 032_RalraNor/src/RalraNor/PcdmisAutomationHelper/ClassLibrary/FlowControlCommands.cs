namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
	using System;
	using System.Collections.Generic;
	using System.Linq;
	using RalraNor.PcdmisAutomationHelper.Interfaces;


	#region If
	/// <summary>
	/// Represents one IF command in the part program. Reading and writing go through the
	/// ControlPairsBase mode check, so an instance only converts while ModeType is IF.
	/// </summary>
	public class If : ControlPairsBase, RalraNor.PcdmisAutomationHelper.Interfaces.IContainCondition
	{
		private System.String expression;

		public String Expression
		{
			get { return this.expression; }
			set { this.expression = value; }
		}

		/// <summary>
		/// Default Constructor.
		/// </summary>
		public If()
		{
			this.ModeType = Modes.IF;
			this.expression = String.Empty;
		}

		/// <summary>
		/// Constructor that creates the class from an existing pc-dmis command.
		/// </summary>
		/// <param name="cmd">The command used to populate the new command.</param>
		public If(PCDLRN.Command cmd)
			: this()
		{
			// The default constructor presets ModeType to IF; a GOTO or IF_GOTO command sets it from
			// its mode field. If the command is not an IF block, the object is left partly filled
			// and the failed result is ignored.
			this.fromPcdmisCommand(cmd);
		}

		/// <summary>
		/// Copy Constructor
		/// </summary>
		/// <param name="input">Source object to copy from.</param>
		public If(If input)
			: base((ControlPairsBase)input)
		{
			this.expression = input.Expression;
		}

		/// <summary>
		/// Gets the list of PC-DMIS command types that this class represents.
		/// </summary>
		public override List<PCDLRN.OBTYPE> SupportedCommandTypes
		{
			get
			{
				List<PCDLRN.OBTYPE> supportedTypes = new List<PCDLRN.OBTYPE>();
				supportedTypes.Add(PCDLRN.OBTYPE.IF_BLOCK_COMMAND);
				return supportedTypes;
			}
		}

		/// <summary>
		/// Creates the command in the supplied part program.
		/// </summary>
		/// <param name="partProgram">Part program that the command is inserted into.</param>
		/// <returns>Returns the newly created PC-DMIS command.</returns>
		public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
		{
			var retCommand = partProgram.Commands.Add(PCDLRN.OBTYPE.IF_BLOCK_COMMAND, true);
			this.toPcdmisCommand(ref retCommand);

			return retCommand;
		}

		/// <summary>
		/// Converts a PC-DMIS command to this class's properties.
		/// </summary>
		/// <param name="cmd">Command to be converted.</param>
		/// <returns>True if the command was successfully converted.</returns>
		public override bool fromPcdmisCommand(PCDLRN.Command cmd)
		{
			// The base conversion runs first because it sets ModeType from a GOTO or IF_GOTO
			// command, and the next check tests it.
			if (base.fromPcdmisCommand(cmd) == false)
				return false;

			// This rejects a command that the base accepted but that maps to another control-pair
			// mode.
			if (this.ModeType != Modes.IF)
				return false;

			// The expression is read as plain text but written with SetExpression. A round trip
			// therefore passes through two different accessors.
			this.expression = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR, 0);
			return true;
		}

		/// <summary>
		/// Converts the class properties to a PC-DMIS command.
		/// </summary>
		/// <param name="cmd">Reference to the PC-DMIS command to be altered.</param>
		/// <returns>True if the conversion was successful.</returns>
		public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
		{
			// The mode is checked before anything is written, so a mismatched instance leaves the
			// command untouched.
			if (this.ModeType != Modes.IF)
				return false;

			if (base.toPcdmisCommand(ref cmd) == false)
				return false;

			cmd.SetExpression(this.expression, PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR, 0);

			return true;
		}

		/// <summary>
		/// Performs a deep copy of this class.
		/// </summary>
		/// <returns>A new copy of this class.</returns>
		public override object Clone()
		{
			return new If(this);
		}

		/// <summary>
		/// Compares this instance with another to determine if equal.
		/// </summary>
		/// <param name="obj">The target object to be compared to this instance.</param>
		/// <returns>True if the two are equal.</returns>
		public override int CompareTo(object obj)
		{
			// CompareTo only reports equality: 0 means equal and -1 means anything else. It gives
			// no ordering, so it should not be used for sorting.
			var tgt = obj as If;
			if (tgt == null)
				return -1;

			if (base.CompareTo(tgt) != 0)
				return -1;

			// Expressions compare case-insensitively, so "v1>0" and "V1>0" count as equal.
			if (String.Compare(this.expression, tgt.Expression, true) != 0)
				return -1;

			return 0;
		}
	}
	#endregion

	#region IfGoTo
	/// <summary>
	/// Represents one IFGOTO command in the part program.
	/// </summary>
	public class IfGoTo : ControlPairsBase, RalraNor.PcdmisAutomationHelper.Interfaces.IContainCondition
	{
		#region Member variables
		private System.String labelID;
		private System.String expression;
		#endregion

		#region Properties
		public String LabelID
		{
			get { return this.labelID; }
			set { this.labelID = value; }
		}

		public String Expression
		{
			get { return this.expression; }
			set { this.expression = value; }
		}
		#endregion

		#region Constructors
		/// <summary>
		/// Default Constructor.
		/// </summary>
		public IfGoTo()
		{
			this.labelID = String.Empty;
			this.expression = String.Empty;
			this.ModeType = Modes.IFGOTO;
		}

		/// <summary>
		/// Constructor that creates the class from an existing pc-dmis command.
		/// </summary>
		/// <param name="cmd">The command used to populate the new command.</param>
		public IfGoTo(PCDLRN.Command cmd)
		{
			// ModeType is not preset before the conversion; the IF_GOTO command's mode field gives
			// it. A non-IFGOTO command leaves the fields unset.
			this.fromPcdmisCommand(cmd);
		}

		/// <summary>
		/// Copy Constructor
		/// </summary>
		/// <param name="input">Source object to copy from.</param>
		public IfGoTo(IfGoTo input)
			: base((ControlPairsBase)input)
		{
			this.labelID = input.LabelID;
			this.expression = input.Expression;
		}
		#endregion

		#region Member Methods

		/// <summary>
		/// Gets the list of PC-DMIS command types that this class represents.
		/// </summary>
		public override List<PCDLRN.OBTYPE> SupportedCommandTypes
		{
			get
			{
				List<PCDLRN.OBTYPE> supportedTypes = new List<PCDLRN.OBTYPE>();
				supportedTypes.Add(PCDLRN.OBTYPE.IF_GOTO_COMMAND);
				return supportedTypes;
			}
		}

		/// <summary>
		/// Creates the command in the supplied part program.
		/// </summary>
		/// <param name="partProgram">Part program that the command is inserted into.</param>
		/// <returns>Returns the newly created PC-DMIS command.</returns>
		public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
		{
			var retCommand = partProgram.Commands.Add(PCDLRN.OBTYPE.IF_GOTO_COMMAND, true);
			this.toPcdmisCommand(ref retCommand);

			return retCommand;
		}

		/// <summary>
		/// Converts a PC-DMIS command to this class's properties.
		/// </summary>
		/// <param name="cmd">Command to be converted.</param>
		/// <returns>True if the command was successfully converted.</returns>
		public override bool fromPcdmisCommand(PCDLRN.Command cmd)
		{
			if (base.fromPcdmisCommand(cmd) == false)
				return false;

			if (this.ModeType != Modes.IFGOTO)
				return false;

			// The label field holds the jump target and the source expression holds the condition.
			// Both are read at index 0.
			this.labelID = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LABEL_ID, 0);
			this.expression = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR, 0);
			return true;
		}

		/// <summary>
		/// Converts the class properties to a PC-DMIS command.
		/// </summary>
		/// <param name="cmd">Reference to the PC-DMIS command to be altered.</param>
		/// <returns>True if the conversion was successful.</returns>
		public override Boolean toPcdmisCommand(ref PCDLRN.Command cmd)
		{
			if (this.ModeType != Modes.IFGOTO)
				return false;

			if (base.toPcdmisCommand(ref cmd) == false)
				return false;

			// Both fields are written with PutText. The If, While and Until classes write their
			// expression with SetExpression instead.
			cmd.PutText(this.labelID, PCDLRN.ENUM_FIELD_TYPES.LABEL_ID, 0);
			cmd.PutText(this.expression, PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR, 0);
			return true;
		}

		/// <summary>
		/// Performs a deep copy of this class.
		/// </summary>
		/// <returns>A new copy of this class.</returns>
		public override System.Object Clone()
		{
			return new IfGoTo(this);
		}

		/// <summary>
		/// Compares this instance with another to determine if equal.
		/// </summary>
		/// <param name="obj">The target object to be compared to this instance.</param>
		/// <returns>True if the two are equal.</returns>
		public override System.Int32 CompareTo(System.Object obj)
		{
			IfGoTo tgt = obj as IfGoTo;
			if (tgt == null)
				return -1;

			// The original object is passed on, so the base performs its own type test on it.
			if (base.CompareTo(obj) != 0)
				return -1;

			// The label and the expression both compare case-insensitively.
			if (String.Compare(this.labelID, tgt.LabelID, true) != 0)
				return -1;

			if (String.Compare(this.expression, tgt.Expression, true) != 0)
				return -1;

			return 0;
		}
		#endregion
	}
	#endregion

	#region Select
	/// <summary>
	/// Represents one SELECT command in the part program.
	/// </summary>
	public class Select : ControlPairsBase, RalraNor.PcdmisAutomationHelper.Interfaces.IContainCondition
	{
		#region Member variables
		private System.String expression;
		#endregion

		#region Properties
		/// <summary>
		/// Gets/Sets the Expression for this SELECT command.
		/// </summary>
		public String Expression
		{
			get { return this.expression; }
			set { this.expression = value; }
		}
		#endregion

		#region Constructors
		/// <summary>
		/// Default Constructor.
		/// </summary>
		public Select()
		{
			// A SELECT maps to the ESELECT mode, and every conversion below checks for that mode.
			this.ModeType = Modes.ESELECT;
			this.expression = String.Empty;
		}

		/// <summary>
		/// Constructor that creates the class from an existing pc-dmis command.
		/// </summary>
		/// <param name="cmd">The command used to populate the new command.</param>
		public Select(PCDLRN.Command cmd)
			: this()
		{
			this.fromPcdmisCommand(cmd);
		}

		/// <summary>
		/// Copy Constructor
		/// </summary>
		/// <param name="input">Source object to copy from.</param>
		public Select(Select input)
			: base((ControlPairsBase)input)
		{
			this.expression = input.Expression;
		}
		#endregion

		#region Member Methods

		/// <summary>
		/// Gets the list of PC-DMIS command types that this class represents.
		/// </summary>
		public override List<PCDLRN.OBTYPE> SupportedCommandTypes
		{
			get
			{
				List<PCDLRN.OBTYPE> supportedTypes = new List<PCDLRN.OBTYPE>();
				supportedTypes.Add(PCDLRN.OBTYPE.SELECT_COMMAND);
				return supportedTypes;
			}
		}

		/// <summary>
		/// Creates the command in the supplied part program.
		/// </summary>
		/// <param name="partProgram">Part program that the command is inserted into.</param>
		/// <returns>Returns the newly created PC-DMIS command.</returns>
		public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
		{
			var retCommand = partProgram.Commands.Add(PCDLRN.OBTYPE.SELECT_COMMAND, true);
			this.toPcdmisCommand(ref retCommand);

			return retCommand;
		}

		/// <summary>
		/// Converts a PC-DMIS command to this class's properties.
		/// </summary>
		/// <param name="cmd">Command to be converted.</param>
		/// <returns>True if the command was successfully converted.</returns>
		public override bool fromPcdmisCommand(PCDLRN.Command cmd)
		{
			if (base.fromPcdmisCommand(cmd) == false)
				return false;

			if (this.ModeType != Modes.ESELECT)
				return false;

			this.expression = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR, 0);
			return true;
		}

		/// <summary>
		/// Converts the class properties to a PC-DMIS command.
		/// </summary>
		/// <param name="cmd">Reference to the PC-DMIS command to be altered.</param>
		/// <returns>True if the conversion was successful.</returns>
		public override Boolean toPcdmisCommand(ref PCDLRN.Command cmd)
		{
			if (this.ModeType != Modes.ESELECT)
				return false;

			if (base.toPcdmisCommand(ref cmd) == false)
				return false;

			// The expression is written as text here, unlike the SetExpression used by If, Until
			// and While.
			cmd.PutText(this.expression, PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR, 0);
			return true;
		}

		/// <summary>
		/// Performs a deep copy of this class.
		/// </summary>
		/// <returns>A new copy of this class.</returns>
		public override System.Object Clone()
		{
			return new Select(this);
		}

		/// <summary>
		/// Compares this instance with another to determine if equal.
		/// </summary>
		/// <param name="obj">The target object to be compared to this instance.</param>
		/// <returns>True if the two are equal.</returns>
		public override System.Int32 CompareTo(System.Object obj)
		{
			Select tgt = obj as Select;
			if (tgt == null)
				return -1;

			if (base.CompareTo(obj) != 0)
				return -1;

			if (String.Compare(this.expression, tgt.Expression, true) != 0)
				return -1;

			return 0;
		}
		#endregion
	}
	#endregion

	#region Until
	/// <summary>
	/// Represents one UNTIL command in the part program.
	/// </summary>
	public class Until : ControlPairsBase, RalraNor.PcdmisAutomationHelper.Interfaces.IContainCondition
	{
		#region Member variables
		private System.String expression;
		#endregion

		#region Properties
		/// <summary>
		/// Gets/Sets the Expression for this UNTIL command.
		/// </summary>
		public String Expression
		{
			get { return this.expression; }
			set { this.expression = value; }
		}
		#endregion

		#region Constructors
		/// <summary>
		/// Default Constructor.
		/// </summary>
		public Until()
		{
			this.expression = String.Empty;
			this.ModeType = Modes.UNTIL;
		}

		/// <summary>
		/// Constructor that creates the class from an existing pc-dmis command.
		/// </summary>
		/// <param name="cmd">The command used to populate the new command.</param>
		public Until(PCDLRN.Command cmd)
			: this()
		{
			this.fromPcdmisCommand(cmd);
		}

		/// <summary>
		/// Copy Constructor
		/// </summary>
		/// <param name="input">Source object to copy from.</param>
		public Until(Until input)
			: base((ControlPairsBase)input)
		{
			this.expression = input.Expression;
		}
		#endregion

		#region Member Methods

		/// <summary>
		/// Gets the list of PC-DMIS command types that this class represents.
		/// </summary>
		public override List<PCDLRN.OBTYPE> SupportedCommandTypes
		{
			get
			{
				List<PCDLRN.OBTYPE> supportedTypes = new List<PCDLRN.OBTYPE>();
				supportedTypes.Add(PCDLRN.OBTYPE.UNTIL_COMMAND);
				return supportedTypes;
			}
		}

		/// <summary>
		/// Creates the command in the supplied part program.
		/// </summary>
		/// <param name="partProgram">Part program that the command is inserted into.</param>
		/// <returns>Returns the newly created PC-DMIS command.</returns>
		public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
		{
			var retCommand = partProgram.Commands.Add(PCDLRN.OBTYPE.UNTIL_COMMAND, true);
			this.toPcdmisCommand(ref retCommand);

			return retCommand;
		}

		/// <summary>
		/// Converts a PC-DMIS command to this class's properties.
		/// </summary>
		/// <param name="cmd">Command to be converted.</param>
		/// <returns>True if the command was successfully converted.</returns>
		public override bool fromPcdmisCommand(PCDLRN.Command cmd)
		{
			if (base.fromPcdmisCommand(cmd) == false)
				return false;

			if (this.ModeType != Modes.UNTIL)
				return false;

			// Until and While read the condition with GetExpression, while If reads it with
			// GetText.
			this.expression = cmd.GetExpression(PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR, 0);
			return true;
		}

		/// <summary>
		/// Converts the class properties to a PC-DMIS command.
		/// </summary>
		/// <param name="cmd">Reference to the PC-DMIS command to be altered.</param>
		/// <returns>True if the conversion was successful.</returns>
		public override Boolean toPcdmisCommand(ref PCDLRN.Command cmd)
		{
			if (this.ModeType != Modes.UNTIL)
				return false;

			if (base.toPcdmisCommand(ref cmd) == false)
				return false;

			cmd.SetExpression(this.expression, PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR, 0);
			return true;
		}

		/// <summary>
		/// Performs a deep copy of this class.
		/// </summary>
		/// <returns>A new copy of this class.</returns>
		public override System.Object Clone()
		{
			return new Until(this);
		}

		/// <summary>
		/// Compares this instance with another to determine if equal.
		/// </summary>
		/// <param name="obj">The target object to be compared to this instance.</param>
		/// <returns>True if the two are equal.</returns>
		public override System.Int32 CompareTo(System.Object obj)
		{
			Until tgt = obj as Until;
			if (tgt == null)
				return -1;

			if (base.CompareTo(obj) != 0)
				return -1;

			if (String.Compare(this.expression, tgt.Expression, true) != 0)
				return -1;

			return 0;
		}
		#endregion
	}
	#endregion

	#region While
	/// <summary>
	/// Represents one WHILE command in the part program.
	/// </summary>
	public class While : ControlPairsBase, RalraNor.PcdmisAutomationHelper.Interfaces.IContainCondition
	{
		#region Member variables
		private System.String expression;
		#endregion

		#region Properties
		/// <summary>
		/// Gets/Sets the Expression for this WHILE command.
		/// </summary>
		public String Expression
		{
			get { return this.expression; }
			set { this.expression = value; }
		}
		#endregion

		#region Constructors
		/// <summary>
		/// Default Constructor.
		/// </summary>
		public While()
		{
			this.ModeType = Modes.WHILE;
			this.expression = String.Empty;
		}

		/// <summary>
		/// Constructor that creates the class from an existing pc-dmis command.
		/// </summary>
		/// <param name="cmd">The command used to populate the new command.</param>
		public While(PCDLRN.Command cmd)
			: this()
		{
			this.fromPcdmisCommand(cmd);
		}

		/// <summary>
		/// Copy Constructor
		/// </summary>
		/// <param name="input">Source object to copy from.</param>
		public While(While input)
			: base((ControlPairsBase)input)
		{
			this.expression = input.Expression;
		}
		#endregion

		#region Member Methods

		/// <summary>
		/// Gets the list of PC-DMIS command types that this class represents.
		/// </summary>
		public override List<PCDLRN.OBTYPE> SupportedCommandTypes
		{
			get
			{
				List<PCDLRN.OBTYPE> supportedTypes = new List<PCDLRN.OBTYPE>();
				supportedTypes.Add(PCDLRN.OBTYPE.WHILE_COMMAND);
				return supportedTypes;
			}
		}

		/// <summary>
		/// Creates the command in the supplied part program.
		/// </summary>
		/// <param name="partProgram">Part program that the command is inserted into.</param>
		/// <returns>Returns the newly created PC-DMIS command.</returns>
		public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
		{
			var retCommand = partProgram.Commands.Add(PCDLRN.OBTYPE.WHILE_COMMAND, true);
			this.toPcdmisCommand(ref retCommand);

			return retCommand;
		}

		/// <summary>
		/// Converts a PC-DMIS command to this class's properties.
		/// </summary>
		/// <param name="cmd">Command to be converted.</param>
		/// <returns>True if the command was successfully converted.</returns>
		public override bool fromPcdmisCommand(PCDLRN.Command cmd)
		{
			if (base.fromPcdmisCommand(cmd) == false)
				return false;

			if (this.ModeType != Modes.WHILE)
				return false;

			// The read uses GetExpression to match the SetExpression used on write.
			this.expression = cmd.GetExpression(PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR, 0);
			return true;
		}

		/// <summary>
		/// Converts the class properties to a PC-DMIS command.
		/// </summary>
		/// <param name="cmd">Reference to the PC-DMIS command to be altered.</param>
		/// <returns>True if the conversion was successful.</returns>
		public override Boolean toPcdmisCommand(ref PCDLRN.Command cmd)
		{
			if (this.ModeType != Modes.WHILE)
				return false;

			if (base.toPcdmisCommand(ref cmd) == false)
				return false;

			cmd.SetExpression(this.expression, PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR, 0);
			return true;
		}

		/// <summary>
		/// Performs a deep copy of this class.
		/// </summary>
		/// <returns>A new copy of this class.</returns>
		public override System.Object Clone()
		{
			return new While(this);
		}

		/// <summary>
		/// Compares this instance with another to determine if equal.
		/// </summary>
		/// <param name="obj">The target object to be compared to this instance.</param>
		/// <returns>True if the two are equal.</returns>
		public override System.Int32 CompareTo(System.Object obj)
		{
			While tgt = obj as While;
			if (tgt == null)
				return -1;

			if (base.CompareTo(obj) != 0)
				return -1;

			if (String.Compare(this.expression, tgt.Expression, true) != 0)
				return -1;

			return 0;
		}
		#endregion
	}
	#endregion


	#region Label
	/// <summary>
	/// Class that represents the Label command.
	/// </summary>
	public class Label : FlowControl
	{
		#region Member Variables
		/// <summary>
		/// The label name is stored in ID, which overrides the FlowControl member of the same name.
		/// </summary>
		private System.String id;
		public override String ID
		{
			get { return id; }
			set { id = value; }
		}
		#endregion


		#region Constructors
		/// <summary>
		/// Default Constructor.
		/// </summary>
		public Label() : base()
		{
			this.id = String.Empty;
		}

		/// <summary>
		/// Constructor that creates the class from an existing pc-dmis command.
		/// </summary>
		/// <param name="cmd">The command used to populate the new command.</param>
		public Label(PCDLRN.Command cmd)
		{
			// The base default constructor runs implicitly here. The id stays null when the
			// command is not a label.
			this.fromPcdmisCommand(cmd);
		}

		/// <summary>
		/// Copy Constructor
		/// </summary>
		/// <param name="inputLabel">Source object to copy from.</param>
		public Label(Label inputLabel)
			: base(inputLabel)
		{
			this.id = inputLabel.ID;
		}
		#endregion


		#region Member Methods

		/// <summary>
		/// Gets the list of PC-DMIS command types that this class represents.
		/// </summary>
		public override List<PCDLRN.OBTYPE> SupportedCommandTypes
		{
			get
			{
				List<PCDLRN.OBTYPE> supportedTypes = new List<PCDLRN.OBTYPE>();
				supportedTypes.Add(PCDLRN.OBTYPE.LABEL_CMD);
				return supportedTypes;
			}
		}

		/// <summary>
		/// Creates the command in the supplied part program.
		/// </summary>
		/// <param name="partProgram">Part program that the command is inserted into.</param>
		/// <returns>Returns the newly created PC-DMIS command.</returns>
		public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
		{
			var retCommand = partProgram.Commands.Add(PCDLRN.OBTYPE.LABEL_CMD, true);
			this.toPcdmisCommand(ref retCommand);

			return retCommand;
		}


		/// <summary>
		/// Converts a PC-DMIS command to this class's properties.
		/// </summary>
		/// <param name="cmd">Command to be converted.</param>
		/// <returns>True if the command was successfully converted.</returns>
		public override Boolean fromPcdmisCommand(PCDLRN.Command cmd)
		{
			// Label does not use ControlPairsBase, so it validates the command type directly.
			if (cmd.Type != PCDLRN.OBTYPE.LABEL_CMD)
				return false;

			this.id = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ID, 0);
			return true;
		}

		/// <summary>
		/// Converts the class properties to a PC-DMIS command.
		/// </summary>
		/// <param name="cmd">Reference to the PC-DMIS command to be altered.</param>
		/// <returns>True if the conversion was successful.</returns>
		public override Boolean toPcdmisCommand(ref PCDLRN.Command cmd)
		{
			if (cmd.Type != PCDLRN.OBTYPE.LABEL_CMD)
				return false;

			cmd.PutText(this.id, PCDLRN.ENUM_FIELD_TYPES.ID, 0);
			return true;
		}

		/// <summary>
		/// Performs a deep copy of this class.
		/// </summary>
		/// <returns>A new copy of this class.</returns>
		public override System.Object Clone()
		{
			return new Label(this);
		}

		/// <summary>
		/// Compares this instance with another to determine if equal.
		/// </summary>
		/// <param name="obj">The target object to be compared to this instance.</param>
		/// <returns>True if the two are equal.</returns>
		public override Int32 CompareTo(System.Object obj)
		{
			Label lbl = obj as Label;

			if (lbl == null)
				return -1;

			// Comparison upper-cases both IDs, so equality ignores case. A null ID on either side
			// throws.
			if (String.Compare(this.id.ToUpper(), lbl.ID.ToUpper()) != 0)
				return -1;

			return 0;
		}
		#endregion
	}
	#endregion


	#region OnError
	/// <summary>
	/// Class that represents the On Error command.
	/// </summary>
	public class OnError : FlowControl
	{
		#region Enumerations

		/// <summary>
		/// Types of errors pc-dmis can catch.
		/// </summary>
		public enum ErrorTypeEnums
		{
			ERROR_TYPE_UNEXPECTED_HIT = 1,
			ERROR_TYPE_MISSED_HIT = 2,
			ERROR_TYPE_REFLECTOR_NOT_FOUND = 3,
			ERROR_TYPE_EDGE_NOT_DETECTED = 4,
			ERROR_TYPE_FOCUS_NOT_DETECTED = 5,
			ERROR_TYPE_LASER_ERROR = 6,
		}

		/// <summary>
		/// Different modes to own an error.
		/// </summary>
		public enum ErrorModeEnums
		{
			ERROR_MODE_OFF = 1,
			ERROR_MODE_LASER_SKIP = 2,
			/// <summary>
			/// ERROR_MODE_GOTO_LABEL and ERROR_MODE_LASER_SKIP share the value 2. A mode read back
			/// from the command always compares equal to both names.
			/// </summary>
			ERROR_MODE_GOTO_LABEL = 2,
			ERROR_MODE_SET_VARIABLE = 3,
			ERROR_MODE_SKIP = 4,
		}

		#endregion

		#region Member variables
		private ErrorTypeEnums errorType;
		private ErrorModeEnums errorMode;
		private System.String targetId;
		#endregion


		#region Properties
		public String TargetId
		{
			get { return this.targetId; }
			set { this.targetId = value; }
		}

		public ErrorTypeEnums ErrorType
		{
			get { return this.errorType; }
			set { this.errorType = value; }
		}

		public ErrorModeEnums ErrorMode
		{
			get { return this.errorMode; }
			set { this.errorMode = value; }
		}
		#endregion


		#region Constructors

		/// <summary>
		/// errorType and errorMode start at 0, which matches no named member. targetId starts null.
		/// </summary>
		public OnError() : base()
		{
		}

		/// <summary>
		/// Constructor that creates the class from an existing pc-dmis command.
		/// </summary>
		/// <param name="cmd">The command used to populate the new command.</param>
		public OnError(PCDLRN.Command cmd)
		{
			this.fromPcdmisCommand(cmd);
		}

		/// <summary>
		/// Copy Constructor
		/// </summary>
		/// <param name="input">Source object to copy from.</param>
		public OnError(OnError input)
			: base(input)
		{
			this.errorMode = input.ErrorMode;
			this.errorType = input.ErrorType;
			this.targetId = input.TargetId;
		}
		#endregion

		#region Member Methods

		/// <summary>
		/// Gets the list of PC-DMIS command types that this class represents.
		/// </summary>
		public override List<PCDLRN.OBTYPE> SupportedCommandTypes
		{
			get
			{
				List<PCDLRN.OBTYPE> supportedTypes = new List<PCDLRN.OBTYPE>();
				supportedTypes.Add(PCDLRN.OBTYPE.ONERROR);
				return supportedTypes;
			}
		}

		/// <summary>
		/// Creates the command in the supplied part program.
		/// </summary>
		/// <param name="partProgram">Part program that the command is inserted into.</param>
		/// <returns>Returns the newly created PC-DMIS command.</returns>
		public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
		{
			var retCommand = partProgram.Commands.Add(PCDLRN.OBTYPE.ONERROR, true);
			this.toPcdmisCommand(ref retCommand);

			return retCommand;
		}

		/// <summary>
		/// Converts a PC-DMIS command to this class's properties.
		/// </summary>
		/// <param name="cmd">Command to be converted.</param>
		/// <returns>True if the command was successfully converted.</returns>
		public override Boolean fromPcdmisCommand(PCDLRN.Command cmd)
		{
			if (cmd.Type != PCDLRN.OBTYPE.ONERROR)
				return false;

			// The raw toggle values are cast straight to the enums. A value outside the named
			// members is kept unchanged.
			this.errorMode = (ErrorModeEnums)cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.ERROR_MODE, 0);
			this.errorType = (ErrorTypeEnums)cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.ERROR_TYPE, 0);
			// The target ID is read for every mode, including those that do not use it.
			this.targetId = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LABEL_ID, 0);
			return true;
		}

		/// <summary>
		/// Converts the class properties to a PC-DMIS command.
		/// </summary>
		/// <param name="cmd">Reference to the PC-DMIS command to be altered.</param>
		/// <returns>True if the conversion was successful.</returns>
		public override Boolean toPcdmisCommand(ref PCDLRN.Command cmd)
		{
			if (cmd.Type != PCDLRN.OBTYPE.ONERROR)
				return false;

			// The enum's numeric value is passed as the toggle index. The enum numbering must
			// therefore match the command's toggle order.
			cmd.SetToggleString((Int32)errorType, PCDLRN.ENUM_FIELD_TYPES.ERROR_TYPE, 0);
			cmd.SetToggleString((Int32)errorMode, PCDLRN.ENUM_FIELD_TYPES.ERROR_MODE, 0);

			// Value 2 (goto label / laser skip) and SET_VARIABLE are the modes that write
			// LABEL_ID. For any other mode, the command's label field is left as it is.
			if(this.errorMode == ErrorModeEnums.ERROR_MODE_LASER_SKIP ||
				this.errorMode == ErrorModeEnums.ERROR_MODE_SET_VARIABLE)
			{
				cmd.PutText(this.targetId, PCDLRN.ENUM_FIELD_TYPES.LABEL_ID, 0);
			}
			else
			{
				// Clear the value
				this.targetId = String.Empty;
			}

			return true;
		}

		/// <summary>
		/// Performs a deep copy of this class.
		/// </summary>
		/// <returns>A new copy of this class.</returns>
		public override System.Object Clone()
		{
			return new OnError(this);
		}

		/// <summary>
		/// Compares this instance with another to determine if equal.
		/// </summary>
		/// <param name="obj">The target object to be compared to this instance.</param>
		/// <returns>True if the two are equal.</returns>
		public override Int32 CompareTo(System.Object obj)
		{
			OnError tgt = obj as OnError;

			if (tgt == null)
				return -1;

			// ErrorType is not compared, so two handlers that differ only in error type compare
			// equal.
			if (this.errorMode != tgt.ErrorMode)
				return -1;

			// A null targetId on either side throws here.
			if (String.Compare(this.targetId.ToUpper(), tgt.TargetId.ToUpper()) != 0)
				return -1;

			return 0;
		}
		#endregion
	}
	#endregion


	#region Start Loop
	/// <summary>
	/// This class repesents one start loop command in the part program.
	/// </summary>
	public class StartLoop : FlowControl
	{
		#region Member variables
		private System.String id;
		private System.Int32 startNumber;
		private System.Int32 endNumber;
		private IntList skipNumbers;
		private Interfaces.IPoint offset;
		private System.Double angleOffset;
		private System.Boolean showId;
		#endregion


		#region Properties
		public Int32 StartNumber
		{
			get { return this.startNumber; }
			set { this.startNumber = value; }
		}

		public Int32 EndNumber
		{
			get { return this.endNumber; }
			set { this.endNumber = value; }
		}

		public IntList SkipNumbers
		{
			get { return this.skipNumbers; }
			set { this.skipNumbers = value; }
		}

		public Interfaces.IPoint Offset
		{
			get { return this.offset; }
			set { this.offset = value; }
		}

		public Double AngleOffset
		{
			get { return this.angleOffset; }
			set { this.angleOffset = value; }
		}

		public Boolean ShowId
		{
			get { return this.showId; }
			set { this.showId = value; }
		}

		#region Destination variable
		public override String ID
		{
			get { return id; }
			set { id = value; }
		}
		#endregion

		#endregion


		#region Constructors

		/// <summary>
		/// initialize gives the offset and skip list non-null defaults. The copy constructor and
		/// CompareTo rely on that.
		/// </summary>
		public StartLoop()
		{
			initialize();
		}

		/// <summary>
		/// Constructor that creates the class from an existing pc-dmis command.
		/// </summary>
		/// <param name="cmd">The command used to populate the new command.</param>
		public StartLoop(PCDLRN.Command cmd)
		{
			initialize();
			this.fromPcdmisCommand(cmd);
		}

		/// <summary>
		/// This constructor does not chain to a FlowControl copy constructor, unlike Label and
		/// OnError. Offset must be a Point, or the cast yields null and Clone throws.
		/// </summary>
		public StartLoop(StartLoop input)
		{
			this.id = input.ID;
			this.startNumber = input.StartNumber;
			this.endNumber = input.EndNumber;
			this.skipNumbers = input.SkipNumbers.Clone() as IntList;
			this.offset = (input.Offset as Point).Clone() as Point;
			this.angleOffset = input.AngleOffset;
			this.showId = input.ShowId;
		}

		private void initialize()
		{
			this.offset = new Point();
			this.skipNumbers = new IntList();
		}
		#endregion


		#region Member Methods

		/// <summary>
		/// Gets the list of PC-DMIS command types that this class represents.
		/// </summary>
		public override List<PCDLRN.OBTYPE> SupportedCommandTypes
		{
			get
			{
				List<PCDLRN.OBTYPE> supportedTypes = new List<PCDLRN.OBTYPE>();
				supportedTypes.Add(PCDLRN.OBTYPE.LOOP_START);
				return supportedTypes;
			}
		}

		/// <summary>
		/// Creates the command in the supplied part program.
		/// </summary>
		/// <param name="partProgram">Part program that the command is inserted into.</param>
		/// <returns>Returns the newly created PC-DMIS command.</returns>
		public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
		{
			var retCommand = partProgram.Commands.Add(PCDLRN.OBTYPE.LOOP_START, true);
			if (this.toPcdmisCommand(ref retCommand))
				return retCommand;

			// Unlike the other classes, StartLoop returns null when the write is refused. The
			// added command is still left in the program.
			return null;
		}

		/// <summary>
		/// Converts a PC-DMIS command to this class's properties.
		/// </summary>
		/// <param name="cmd">Command to be converted.</param>
		/// <returns>True if the command was successfully converted.</returns>
		public override bool fromPcdmisCommand(PCDLRN.Command cmd)
		{
			if (cmd.Type != PCDLRN.OBTYPE.LOOP_START)
				return false;

			this.ID = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.DEST_EXPR, 0);
			// Numbers that fail to parse become 0, because TryParse writes 0 on failure.
			Int32.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.START_NUM, 0), out this.startNumber);
			Int32.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.END_NUM, 0), out this.endNumber);
			this.skipNumbers.Clear();
			// Skip entries are indexed from 1, so entry i of the list maps to field index i + 1.
			Int32 numSkip = cmd.GetDataTypeCount(PCDLRN.ENUM_FIELD_TYPES.SKIP_NUM);
			for (Int32 i = 0; i < numSkip; i++)
			{
				// The -1 start value is overwritten by TryParse, so an unparsable skip entry is
				// stored as 0.
				Int32 tempVal = -1;
				Int32.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SKIP_NUM, i + 1), out tempVal);
				this.skipNumbers.Add(tempVal);
			}
			Double x = 0.0, y = 0.0, z = 0.0;
			// Parsing uses the current culture. A decimal separator that differs from the
			// command's text gives 0.
			Double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.X_OFFSET, 0), out x);
			Double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.Y_OFFSET, 0), out y);
			Double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.Z_OFFSET, 0), out z);
			this.offset = new Point(x, y, z);
			Double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ANGLE_OFFSET, 0), out angleOffset);
			// Toggle value 2 means the IDs are shown, and any other value means hidden.
			// toPcdmisCommand writes 2 or 1 to match.
			this.showId = cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SHOW_IDS, 0) == 2;
			return true;
		}

		/// <summary>
		/// Converts the class properties to a PC-DMIS command.
		/// </summary>
		/// <param name="cmd">Reference to the PC-DMIS command to be altered.</param>
		/// <returns>True if the conversion was successful.</returns>
		public override Boolean toPcdmisCommand(ref PCDLRN.Command cmd)
		{
			if (cmd.Type != PCDLRN.OBTYPE.LOOP_START)
				return false;

			cmd.PutText(this.ID, PCDLRN.ENUM_FIELD_TYPES.DEST_EXPR, 0);
			cmd.PutText(this.startNumber.ToString(), PCDLRN.ENUM_FIELD_TYPES.START_NUM, 0);
			cmd.PutText(this.endNumber.ToString(), PCDLRN.ENUM_FIELD_TYPES.END_NUM, 0);
			// Only the current entries are written. Skip entries already on the command beyond
			// Count are not cleared.
			for (Int32 i = 0; i < this.skipNumbers.Count; i++)
				cmd.PutText(this.skipNumbers[i].ToString(), PCDLRN.ENUM_FIELD_TYPES.SKIP_NUM, i + 1);

			// ToString uses the current culture, which must match what the command parses.
			cmd.PutText(this.offset.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.X_OFFSET, 0);
			cmd.PutText(this.offset.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.Y_OFFSET, 0);
			cmd.PutText(this.offset.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.Z_OFFSET, 0);
			cmd.PutText(this.angleOffset.ToString(), PCDLRN.ENUM_FIELD_TYPES.ANGLE_OFFSET, 0);
			cmd.SetToggleString((this.showId ? 2 : 1), PCDLRN.ENUM_FIELD_TYPES.SHOW_IDS, 0);

			return true;
		}

		/// <summary>
		/// Performs a deep copy of this class.
		/// </summary>
		/// <returns>A new copy of this class.</returns>
		public override System.Object Clone()
		{
			return new StartLoop(this);
		}

		/// <summary>
		/// Compares this instance with another to determine if equal.
		/// </summary>
		/// <param name="obj">The target object to be compared to this instance.</param>
		/// <returns>True if the two are equal.</returns>
		public override System.Int32 CompareTo(System.Object obj)
		{
			StartLoop tgt = obj as StartLoop;
			if (tgt == null)
				return -1;

			if (String.Compare(this.id.ToUpper(), tgt.ID.ToUpper()) != 0)
				return -1;

			if (this.startNumber != tgt.StartNumber)
				return -1;

			if (this.endNumber != tgt.EndNumber)
				return -1;

			if (this.skipNumbers.CompareTo(tgt.SkipNumbers) != 0)
				return -1;

			if ((this.offset as Point).CompareTo(tgt.Offset as Point) != 0)
				return -1;

			// Angles within 0.00001 of each other count as equal, which absorbs the text
			// round-trip error.
			if (Math.Abs(this.angleOffset - tgt.AngleOffset) >= 0.00001)
				return -1;

			if (this.showId != tgt.ShowId)
				return -1;

			return 0;
		}
		#endregion
	}
	#endregion


	#region SubRoutine
	/// <summary>
	/// Represents one SUBRTN command in ther part program.
	/// </summary>
	public class SubRoutine : FlowControl
	{
		#region Member variables
		private System.String subRoutineName;
		private SubRoutineArgumentList arguments;
		#endregion


		#region Properties
		public String SubRoutineName
		{
			get { return this.subRoutineName; }
			set { this.subRoutineName = value; }
		}

		public SubRoutineArgumentList Arguments
		{
			get { return this.arguments; }
			set { this.arguments = value; }
		}
		#endregion


		#region Constructors

		public SubRoutine()
		{
			initialize();
		}

		/// <summary>
		/// Constructor that creates the class from an existing pc-dmis command.
		/// </summary>
		/// <param name="cmd">The command used to populate the new command.</param>
		public SubRoutine(PCDLRN.Command cmd)
		{
			initialize();
			this.fromPcdmisCommand(cmd);
		}

		/// <summary>
		/// The copy does not chain to the FlowControl copy constructor. Arguments must be non-null,
		/// or Clone throws.
		/// </summary>
		public SubRoutine(SubRoutine input)
		{
			this.subRoutineName = input.SubRoutineName;
			this.arguments = input.Arguments.Clone() as SubRoutineArgumentList;
		}

		private void initialize()
		{
			this.subRoutineName = String.Empty;
			this.arguments = new SubRoutineArgumentList();
		}
		#endregion


		#region Member Methods

		/// <summary>
		/// Gets the list of PC-DMIS command types that this class represents.
		/// </summary>
		public override List<PCDLRN.OBTYPE> SupportedCommandTypes
		{
			get
			{
				List<PCDLRN.OBTYPE> supportedTypes = new List<PCDLRN.OBTYPE>();
				supportedTypes.Add(PCDLRN.OBTYPE.START_SUBROUTINE);
				return supportedTypes;
			}
		}

		/// <summary>
		/// Creates the command in the supplied part program.
		/// </summary>
		/// <param name="partProgram">Part program that the command is inserted into.</param>
		/// <returns>Returns the newly created PC-DMIS command.</returns>
		public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
		{
			var retCommand = partProgram.Commands.Add(PCDLRN.OBTYPE.START_SUBROUTINE, true);
			this.toPcdmisCommand( ref retCommand);
			return retCommand;
		}

		/// <summary>
		/// Converts a PC-DMIS command to this class's properties.
		/// </summary>
		/// <param name="cmd">Command to be converted.</param>
		/// <returns>True if the command was successfully converted.</returns>
		public override bool fromPcdmisCommand(PCDLRN.Command cmd)
		{
			if (cmd.Type != PCDLRN.OBTYPE.START_SUBROUTINE)
				return false;

			this.subRoutineName = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SUB_NAME, 0);
			this.arguments.Clear();
			// The argument count comes from FlowControlCommand. Argument i is read at field index
			// i + 1.
			Int32 numArgs = cmd.FlowControlCommand.NumArguments;
			for (Int32 i = 0; i < numArgs; i++)
			{
				SubRoutineArgument arg = new SubRoutineArgument();
				arg.DestExpression = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.DEST_EXPR, i + 1);
				arg.SrcExpression = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR, i + 1);
				arg.Description = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.DESCRIPTION, i + 1);
				this.arguments.Add(arg);
			}
			return true;
		}

		/// <summary>
		/// Converts the class properties to a PC-DMIS command.
		/// </summary>
		/// <param name="cmd">Reference to the PC-DMIS command to be altered.</param>
		/// <returns>True if the conversion was successful.</returns>
		public override Boolean toPcdmisCommand(ref PCDLRN.Command cmd)
		{
			if (cmd.Type != PCDLRN.OBTYPE.START_SUBROUTINE)
				return false;

			cmd.PutText(this.subRoutineName, PCDLRN.ENUM_FIELD_TYPES.SUB_NAME, 0);
			// Arguments are written at indices 1 to Count. Extra arguments already on the command
			// are not removed.
			for (Int32 i = 0; i < this.arguments.Count; i++)
			{
				cmd.PutText(this.arguments[i].DestExpression, PCDLRN.ENUM_FIELD_TYPES.DEST_EXPR, i + 1);
				cmd.PutText(this.arguments[i].SrcExpression, PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR, i + 1);
				cmd.PutText(this.arguments[i].Description, PCDLRN.ENUM_FIELD_TYPES.DESCRIPTION, i + 1);
			}

			return true;
		}

		/// <summary>
		/// Performs a deep copy of this class.
		/// </summary>
		/// <returns>A new copy of this class.</returns>
		public override System.Object Clone()
		{
			return new SubRoutine(this);
		}

		/// <summary>
		/// Compares this instance with another to determine if equal.
		/// </summary>
		/// <param name="obj">The target object to be compared to this instance.</param>
		/// <returns>True if the two are equal.</returns>
		public override System.Int32 CompareTo(System.Object obj)
		{
			SubRoutine tgt = obj as SubRoutine;
			if (tgt == null)
				return -1;

			// The names compare case-insensitively. A null name throws.
			if (String.Compare(this.subRoutineName.ToUpper(), tgt.SubRoutineName.ToUpper()) != 0)
				return -1;

			if (this.arguments.CompareTo(tgt.Arguments) != 0)
				return -1;

			return 0;
		}
		#endregion
	}
	#endregion


	#region IntList
	/// <summary>
	/// A list of integer numbers.
	/// </summary>
	public class IntList : List<Int32>, IComparable, ICloneable
	{
		#region Member Methods

		/// <summary>
		/// Deep copies this class.
		/// </summary>
		/// <returns>The cloned object.</returns>
		public Object Clone()
		{
			// Copying the int values one by one gives an independent list.
			IntList tgt = new IntList();
			foreach (Int32 val in this)
				tgt.Add(val);
			return tgt;
		}

		/// <summary>
		/// Compares this object to another to determine if they are equal.
		/// </summary>
		/// <param name="obj">The object to compare this instance to.</param>
		/// <returns>True if the objects are equal.</returns>
		public Int32 CompareTo(Object obj)
		{
			IntList tgt = obj as IntList;
			if (tgt == null)
				return -1;

			// Equality requires the same count and the same values in the same order. Order
			// matters, so {1,2} differs from {2,1}.
			if (this.Count != tgt.Count)
				return -1;

			for (Int32 i = 0; i < tgt.Count; i++)
			{
				if (this[i] != tgt[i])
					return -1;
			}
			return 0;
		}
		#endregion
	}
	#endregion
}
