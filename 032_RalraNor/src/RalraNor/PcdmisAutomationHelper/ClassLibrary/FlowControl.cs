/*
 * Models PCDLRN flow-control commands as objects that copy their fields to and from a
 * PCDLRN.Command. Each class follows the same steps: fromPcdmisCommand checks the command type and
 * reads fields, toPcdmisCommand checks the type or mode and writes fields, CreateCommand adds a
 * new command to a part program's Commands and then calls toPcdmisCommand, and Clone goes through
 * a copy constructor. The block-marker classes derive from ControlPairsBase and differ only in one
 * Modes value, which can be read from the MODE_TYPE field of GOTO and IF_GOTO commands. Case and
 * ElseIf also keep a condition expression, GoTo a label, and CallSubRoutine an ID, a subroutine
 * name, a file name and an ordered argument list. Every CompareTo here is an equality test that
 * returns 0 or -1, never a positive value, and compares string fields ignoring case.
 */
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    using System;
    using System.Collections.Generic;
    using System.Linq;

    /// <summary>
    /// Holds modeType, the one value that tells the block-marker subclasses apart. Each subclass
    /// presets it in its default constructor, and its fromPcdmisCommand returns false when the
    /// value after the read differs from that preset.
    /// </summary>
    public abstract class ControlPairsBase : FlowControl
    {
        /// <summary>
        /// Backing store for ModeType. Because it is internal, other code in the same assembly can
        /// also read and write it directly.
        /// </summary>
        internal Modes modeType;
        protected internal Modes ModeType
        {
            get
            {
                return modeType;
            }

            set
            {
                modeType = value;
            }
        }

        /// <summary>
        /// GO is only a starting value. Each subclass default constructor in this file overwrites
        /// it with its own mode right after this runs.
        /// </summary>
        public ControlPairsBase() : base()
        {
            modeType = Modes.GO;
        }

        /// <summary>
        /// Chains implicitly to FlowControl's parameterless constructor and sets no mode first, so
        /// modeType starts at the zero value of Modes. The virtual call goes to the most-derived
        /// override, which runs before a derived constructor's own body. If the read is rejected,
        /// or the command is a supported type other than GOTO and IF_GOTO, the zero value remains.
        /// </summary>
        public ControlPairsBase(PCDLRN.Command cmd)
        {
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// FlowControl's copy constructor copies nothing, so at this level the mode is the only
        /// state carried over.
        /// </summary>
        public ControlPairsBase(ControlPairsBase input) : base(input)
        {
            modeType = input.ModeType;
        }

        /// <summary>
        /// Reads the mode from a GOTO or IF_GOTO command and maps it onto the shared Modes scale.
        /// Returns false for any command type other than those and the subclass's
        /// SupportedCommandTypes, and then modeType is left unchanged.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // Every subclass shares this guard. A command of the subclass's own supported type
            // carries no mode field: its type gives the mode, so modeType is kept.
            if ((cmd.Type != PCDLRN.OBTYPE.GOTO_COMMAND) && (cmd.Type != PCDLRN.OBTYPE.IF_GOTO_COMMAND) && !SupportedCommandTypes.Contains(cmd.Type))
            {
                return false;
            }

            Modes outMode = Modes.GO;
            // The true argument makes the parse ignore case. TryParse also accepts digit strings,
            // which is the form toPcdmisCommand writes. Its result is not checked: when parsing
            // fails it sets outMode to default(Modes), the enum's zero value.
            Enum.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.MODE_TYPE, 0), true, out outMode);

            // IF_GOTO modes are stored exactly as parsed. For a command of the subclass's own type
            // neither branch runs, and the parsed value is dropped.
            if (cmd.Type == PCDLRN.OBTYPE.IF_GOTO_COMMAND)
            {
                modeType = outMode;
            }
            else if (cmd.Type == PCDLRN.OBTYPE.GOTO_COMMAND)
            {
                // GOTO modes are shifted up by 9 onto the same Modes scale. A GOTO whose MODE_TYPE
                // parses to 2 yields the Modes value 11, and toPcdmisCommand subtracts the same 9
                // when writing.
                modeType = (Modes)(9 + (int)outMode);
            }

            // True means only that the type was accepted. It is returned even when MODE_TYPE did
            // not parse.
            return true;
        }

        /// <summary>
        /// Writes modeType into the MODE_TYPE field of a GOTO or IF_GOTO command, shifted back for
        /// GOTO commands; a command of another of the subclass's SupportedCommandTypes gets no
        /// mode. Returns false and writes nothing for other command types.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            // Same type guard as fromPcdmisCommand. Among the subclasses in this file, only Case
            // and ElseIf reach this code, through base.toPcdmisCommand.
            if ((cmd.Type != PCDLRN.OBTYPE.GOTO_COMMAND) && (cmd.Type != PCDLRN.OBTYPE.IF_GOTO_COMMAND) && !SupportedCommandTypes.Contains(cmd.Type))
            {
                return false;
            }

            if (cmd.Type == PCDLRN.OBTYPE.IF_GOTO_COMMAND)
            {
                // The mode is written as its integer in text form, for example "3" rather than the
                // member name, which the read side parses back.
                cmd.PutText(((int)modeType).ToString(), PCDLRN.ENUM_FIELD_TYPES.MODE_TYPE, 0);
            }
            else if (cmd.Type == PCDLRN.OBTYPE.GOTO_COMMAND)
            {
                // Reverses the shift made in fromPcdmisCommand, so the Modes value 11 is written
                // as "2".
                cmd.PutText(((int)modeType - 9).ToString(), PCDLRN.ENUM_FIELD_TYPES.MODE_TYPE, 0);
            }

            // As with reading, true reports only that the command type was accepted.
            return true;
        }

        /// <summary>
        /// Equality test, not an ordering. It returns 0 when both objects hold the same mode, and
        /// -1 otherwise, including for null or any object that is not a ControlPairsBase. Concrete
        /// types are not compared here; the subclass overrides check them first.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is ControlPairsBase))
            {
                return -1;
            }

            ControlPairsBase comp = obj as ControlPairsBase;

            if (modeType == comp.ModeType)
            {
                return 0;
            }

            return -1;
        }
    }

    /// <summary>
    /// Models an ENDWHILE_COMMAND. Its whole state is the ENDWHILE mode, and the same layout is
    /// repeated by each mode-only subclass below.
    /// </summary>
    public class WhileEnd : ControlPairsBase
    {
        /// <summary>
        /// base() first sets GO, and this constructor then replaces it. An ENDWHILE_COMMAND leaves
        /// modeType untouched on read, so this preset is the value fromPcdmisCommand checks
        /// against.
        /// </summary>
        public WhileEnd() : base()
        {
            ModeType = Modes.ENDWHILE;
        }

        /// <summary>
        /// this() runs first, so the mode is ENDWHILE before the read. The result of
        /// fromPcdmisCommand is discarded: a rejected command still yields an object, which may
        /// hold the mode that was read.
        /// </summary>
        public WhileEnd(PCDLRN.Command cmd) : this()
        {
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Only the mode is copied, through the base copy constructors.
        /// </summary>
        public WhileEnd(WhileEnd input) : base(input)
        {
        }

        /// <summary>
        /// A new list is built on every get, so changing the returned list has no effect on later
        /// calls.
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.ENDWHILE_COMMAND };
            }
        }

        /// <summary>
        /// The command is added to partProgram.Commands before toPcdmisCommand runs. It is returned
        /// whatever toPcdmisCommand reports.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.ENDWHILE_COMMAND, true);
            // For this type toPcdmisCommand writes no fields, so the new command keeps the content
            // Commands.Add gave it.
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override object Clone()
        {
            return new WhileEnd(this);
        }

        /// <summary>
        /// A WhileEnd matches only another WhileEnd with the same mode. Null and other types give
        /// -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is WhileEnd))
            {
                return -1;
            }

            return base.CompareTo(obj);
        }

        /// <summary>
        /// Accepts GOTO, IF_GOTO or ENDWHILE_COMMAND input, then requires the mode to be ENDWHILE.
        /// The base writes modeType before this check, so a GOTO or IF_GOTO command with another
        /// mode returns false but leaves that mode in the object.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            return base.fromPcdmisCommand(cmd) && (ModeType == Modes.ENDWHILE);
        }

        /// <summary>
        /// Neither reads nor writes cmd and does not check its type. It returns true while the mode
        /// is ENDWHILE, and false once ModeType has been changed.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (ModeType != Modes.ENDWHILE)
            {
                return false;
            }

            return true;
        }
    }

    /// <summary>
    /// Same mode-only layout as WhileEnd, for END_IF_COMMAND and the ENDIF mode.
    /// </summary>
    public class IfEnd : ControlPairsBase
    {
        public IfEnd() : base()
        {
            ModeType = Modes.ENDIF;
        }

        /// <summary>
        /// The preset ENDIF mode is in place before the read, and a rejected command is not
        /// reported.
        /// </summary>
        public IfEnd(PCDLRN.Command cmd) : this()
        {
            fromPcdmisCommand(cmd);
        }

        public IfEnd(IfEnd input) : base(input)
        {
        }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.END_IF_COMMAND };
            }
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // The added command gets no field values from this object, because toPcdmisCommand
            // writes none.
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.END_IF_COMMAND, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override object Clone()
        {
            return new IfEnd(this);
        }

        /// <summary>
        /// Two IfEnd objects are equal exactly when their modes match. Any other type gives -1,
        /// even one with the same mode.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is IfEnd))
            {
                return -1;
            }

            return base.CompareTo(obj);
        }

        /// <summary>
        /// With an END_IF_COMMAND the base keeps the ENDIF preset, so this returns true. With an
        /// IF_GOTO command it is true only when MODE_TYPE parses to ENDIF. With a GOTO command it
        /// is true only when the parsed value plus 9 equals ENDIF.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            return base.fromPcdmisCommand(cmd) && (ModeType == Modes.ENDIF);
        }

        /// <summary>
        /// cmd is left as it is. A false result can only come from a ModeType that was set to
        /// something other than ENDIF after construction, or by a read.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (ModeType != Modes.ENDIF)
            {
                return false;
            }
            return true;
        }
    }

    /// <summary>
    /// Same mode-only layout, for END_SELECT_COMMAND and the ENDSELECT mode.
    /// </summary>
    public class SelectEnd : ControlPairsBase
    {
        public SelectEnd() : base()
        {
            ModeType = Modes.ENDSELECT;
        }

        /// <summary>
        /// Runs the default constructor first, so a failed read keeps ENDSELECT unless the base
        /// read replaced it.
        /// </summary>
        public SelectEnd(PCDLRN.Command cmd) : this()
        {
            fromPcdmisCommand(cmd);
        }

        public SelectEnd(SelectEnd input) : base(input)
        {
        }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.END_SELECT_COMMAND };
            }
        }

        /// <summary>
        /// Adds an END_SELECT_COMMAND. The returned command carries no fields from this object.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.END_SELECT_COMMAND, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override object Clone()
        {
            return new SelectEnd(this);
        }

        /// <summary>
        /// The type check comes first, so only another SelectEnd reaches the mode comparison.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is SelectEnd))
            {
                return -1;
            }

            return base.CompareTo(obj);
        }

        /// <summary>
        /// Same two-step test as WhileEnd: the base accepts the type, then the mode must be
        /// ENDSELECT.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            return base.fromPcdmisCommand(cmd) && (ModeType == Modes.ENDSELECT);
        }

        /// <summary>
        /// Only reports whether the mode is still ENDSELECT. Nothing is written to cmd.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (ModeType != Modes.ENDSELECT)
            {
                return false;
            }
            return true;
        }
    }

    /// <summary>
    /// Same mode-only layout, for DO_COMMAND and the DO mode.
    /// </summary>
    public class Do : ControlPairsBase
    {
        public Do() : base()
        {
            ModeType = Modes.DO;
        }

        /// <summary>
        /// A DO_COMMAND keeps the preset DO mode through the read.
        /// </summary>
        public Do(PCDLRN.Command cmd) : this()
        {
            fromPcdmisCommand(cmd);
        }

        public Do(Do input) : base(input)
        {
        }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.DO_COMMAND };
            }
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // The added DO_COMMAND gets nothing written by toPcdmisCommand.
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.DO_COMMAND, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override object Clone()
        {
            return new Do(this);
        }

        /// <summary>
        /// Type check first, then the mode comparison in the base.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is Do))
            {
                return -1;
            }

            return base.CompareTo(obj);
        }

        /// <summary>
        /// True for a DO_COMMAND, or for a GOTO or IF_GOTO command whose mapped mode is DO.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            return base.fromPcdmisCommand(cmd) && (ModeType == Modes.DO);
        }

        /// <summary>
        /// Writes nothing. False only when ModeType is no longer DO.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (ModeType != Modes.DO)
            {
                return false;
            }
            return true;
        }
    }

    /// <summary>
    /// Same mode-only layout, for END_DEFAULT_CASE_COMMAND and the ENDDEFAULTCASE mode.
    /// </summary>
    public class DefaultCaseEnd : ControlPairsBase
    {
        public DefaultCaseEnd() : base()
        {
            ModeType = Modes.ENDDEFAULTCASE;
        }

        public DefaultCaseEnd(PCDLRN.Command cmd) : this()
        {
            fromPcdmisCommand(cmd);
        }

        public DefaultCaseEnd(DefaultCaseEnd input) : base(input)
        {
        }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.END_DEFAULT_CASE_COMMAND };
            }
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // Adds an END_DEFAULT_CASE_COMMAND without writing any fields to it.
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.END_DEFAULT_CASE_COMMAND, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override object Clone()
        {
            return new DefaultCaseEnd(this);
        }

        /// <summary>
        /// Only another DefaultCaseEnd can compare equal.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is DefaultCaseEnd))
            {
                return -1;
            }

            return base.CompareTo(obj);
        }

        /// <summary>
        /// Rejects the command when the mode after the base read is not ENDDEFAULTCASE. Any mode
        /// read by the base stays in the object.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            return base.fromPcdmisCommand(cmd) && (ModeType == Modes.ENDDEFAULTCASE);
        }

        /// <summary>
        /// Only reports whether the mode is still ENDDEFAULTCASE. Nothing is written to cmd.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (ModeType != Modes.ENDDEFAULTCASE)
            {
                return false;
            }
            return true;
        }
    }

    /// <summary>
    /// Same mode-only layout, for END_ELSE_IF_COMMAND and the ENDELSEIF mode.
    /// </summary>
    public class ElseIfEnd : ControlPairsBase
    {
        public ElseIfEnd() : base()
        {
            ModeType = Modes.ENDELSEIF;
        }

        public ElseIfEnd(PCDLRN.Command cmd) : this()
        {
            fromPcdmisCommand(cmd);
        }

        public ElseIfEnd(ElseIfEnd input) : base(input)
        {
        }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.END_ELSE_IF_COMMAND };
            }
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // Adds an END_ELSE_IF_COMMAND without writing any fields to it.
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.END_ELSE_IF_COMMAND, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override object Clone()
        {
            return new ElseIfEnd(this);
        }

        /// <summary>
        /// Only another ElseIfEnd can compare equal.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is ElseIfEnd))
            {
                return -1;
            }

            return base.CompareTo(obj);
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // True for an END_ELSE_IF_COMMAND with the preset kept, or for a GOTO or IF_GOTO
            // command whose mapped mode is ENDELSEIF.
            return base.fromPcdmisCommand(cmd) && (ModeType == Modes.ENDELSEIF);
        }

        /// <summary>
        /// Only reports whether the mode is still ENDELSEIF. Nothing is written to cmd.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (ModeType != Modes.ENDELSEIF)
            {
                return false;
            }
            return true;
        }
    }

    /// <summary>
    /// Same mode-only layout, for END_ELSE_COMMAND and the ENDELSE mode.
    /// </summary>
    public class ElseEnd : ControlPairsBase
    {
        public ElseEnd() : base()
        {
            ModeType = Modes.ENDELSE;
        }

        public ElseEnd(PCDLRN.Command cmd) : this()
        {
            fromPcdmisCommand(cmd);
        }

        public ElseEnd(ElseEnd input) : base(input)
        {
        }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.END_ELSE_COMMAND };
            }
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // Adds an END_ELSE_COMMAND without writing any fields to it.
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.END_ELSE_COMMAND, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override object Clone()
        {
            return new ElseEnd(this);
        }

        /// <summary>
        /// Only another ElseEnd can compare equal.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is ElseEnd))
            {
                return -1;
            }

            return base.CompareTo(obj);
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // True for an END_ELSE_COMMAND with the preset kept, or for a GOTO or IF_GOTO command
            // whose mapped mode is ENDELSE.
            return base.fromPcdmisCommand(cmd) && (ModeType == Modes.ENDELSE);
        }

        /// <summary>
        /// Only reports whether the mode is still ENDELSE. Nothing is written to cmd.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (ModeType != Modes.ENDELSE)
            {
                return false;
            }
            return true;
        }
    }

    /// <summary>
    /// One subroutine argument, made of a destination expression, a source expression and a
    /// description. CallSubRoutine moves only the source expression to and from a command; the
    /// other two stay in this object and take part in comparisons.
    /// </summary>
    public class SubRoutineArgument : ICloneable, IComparable
    {
        string destExpression;
        string srcExpression;
        string description;

        public string DestExpression
        {
            get
            {
                return destExpression;
            }

            set
            {
                destExpression = value;
            }
        }

        public string SrcExpression
        {
            get
            {
                return srcExpression;
            }

            set
            {
                srcExpression = value;
            }
        }

        public string Description
        {
            get
            {
                return description;
            }

            set
            {
                description = value;
            }
        }

        /// <summary>
        /// All three fields start as empty strings rather than null. CompareTo depends on this,
        /// because it calls ToUpper on each field.
        /// </summary>
        public SubRoutineArgument() : base()
        {
            destExpression = string.Empty;
            srcExpression = string.Empty;
            description = string.Empty;
        }

        /// <summary>
        /// The copy shares the string references, which is enough because strings are immutable.
        /// </summary>
        public SubRoutineArgument(SubRoutineArgument arg) : base()
        {
            destExpression = arg.DestExpression;
            srcExpression = arg.SrcExpression;
            description = arg.Description;
        }

        /// <summary>
        /// Equal, returning 0, only when the source expression, destination expression and
        /// description all match after ToUpper. Otherwise it returns -1. The type check is first in
        /// the &amp;&amp; chain, so null or another type is rejected before any cast result is
        /// dereferenced. Neither object may hold a null field.
        /// </summary>
        public int CompareTo(object obj)
        {
            if ((obj is SubRoutineArgument) && 
                (string.Compare(this.srcExpression.ToUpper(), (obj as SubRoutineArgument).SrcExpression.ToUpper()) == 0) &&
                (string.Compare(this.destExpression.ToUpper(), (obj as SubRoutineArgument).DestExpression.ToUpper()) == 0) &&
                (string.Compare(this.description.ToUpper(), (obj as SubRoutineArgument).Description.ToUpper()) == 0))
            {
                return 0;
            }

            return -1;
        }

        /// <summary>
        /// Returns a new instance holding the same three strings.
        /// </summary>
        public object Clone()
        {
            return new SubRoutineArgument(this);
        }
    }

    /// <summary>
    /// Ordered list of arguments. The entry at position i corresponds to SRC_EXPR slot i + 1 in
    /// CallSubRoutine.
    /// </summary>
    public class SubRoutineArgumentList : List<SubRoutineArgument>, ICloneable, IComparable
    {
        /// <summary>
        /// Two lists match only when their counts are equal and their entries match pairwise in the
        /// same order, so [a, b] against [b, a] gives -1. Two empty lists give 0.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (!(obj is SubRoutineArgumentList))
            {
                return -1;
            }

            SubRoutineArgumentList comp = obj as SubRoutineArgumentList;

            if (this.Count != comp.Count)
            {
                return -1;
            }

            for (int i = 0; i < comp.Count; i++)
            {
                if (this[i].CompareTo(comp[i]) != 0)
                {
                    return -1;
                }
            }

            return 0;          
        }

        /// <summary>
        /// Every element is cloned, so edits to the copy's arguments do not reach this list.
        /// </summary>
        public object Clone()
        {
            SubRoutineArgumentList list = new SubRoutineArgumentList();

            foreach (SubRoutineArgument arg in this)
            {
                list.Add(arg.Clone() as SubRoutineArgument);
            }

            return list;
        }
    }

    /// <summary>
    /// Models a CALL_SUBROUTINE command: its ID, subroutine name, file name, and the source
    /// expressions of its arguments.
    /// </summary>
    public class CallSubRoutine : FlowControl
    {
        string id;
        string subRoutineName;
        string fileName;
        SubRoutineArgumentList arguments;

        /// <summary>
        /// Overrides the ID declared higher in the hierarchy with a plain field. It is read from
        /// and written to the command's ID field at index 0.
        /// </summary>
        public override string ID
        {
            get
            {
                return id;
            }

            set
            {
                id = value;
            }
        }

        public string SubRoutineName
        {
            get
            {
                return subRoutineName;
            }

            set
            {
                subRoutineName = value;
            }
        }

        public string FileName
        {
            get
            {
                return fileName;
            }

            set
            {
                fileName = value;
            }
        }

        /// <summary>
        /// The setter stores the given list itself, not a copy, so later changes made by the caller
        /// show up here.
        /// </summary>
        public SubRoutineArgumentList Arguments
        {
            get
            {
                return arguments;
            }

            set
            {
                arguments = value;
            }
        }

        public CallSubRoutine() : base()
        {
            initialize();
        }

        /// <summary>
        /// initialize runs before the read, so a rejected command still leaves empty strings and an
        /// empty list rather than nulls.
        /// </summary>
        public CallSubRoutine(PCDLRN.Command cmd) : base()
        {
            initialize();
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// The arguments are deep-cloned, so the copy and the source can be edited independently.
        /// initialize is not needed because every field is set here.
        /// </summary>
        public CallSubRoutine(CallSubRoutine input) : base()
        {
            id = input.ID;
            subRoutineName = input.SubRoutineName;
            fileName = input.FileName;
            arguments = input.Arguments.Clone() as SubRoutineArgumentList;
        }

        /// <summary>
        /// Gives every field a non-null empty value. CompareTo needs non-null strings, and
        /// fromPcdmisCommand needs an existing list to clear.
        /// </summary>
        void initialize()
        {
            id = string.Empty;
            subRoutineName = string.Empty;
            fileName = string.Empty;
            arguments = new SubRoutineArgumentList();
        }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.CALL_SUBROUTINE };
            }
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CALL_SUBROUTINE, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        /// <summary>
        /// Accepts only CALL_SUBROUTINE. On any other type it returns false before changing a
        /// field.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.CALL_SUBROUTINE)
            {
                return false;
            }

            id = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ID, 0);
            subRoutineName = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SUB_NAME, 0);
            fileName = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FILE_NAME, 0);

            // Cleared first, so a second read replaces the arguments instead of adding to them.
            arguments.Clear();

            // NumArguments is read once into end. Argument i comes from SRC_EXPR slot i + 1: with
            // NumArguments 2, slots 1 and 2 fill arguments[0] and arguments[1].
            for (int i = 0, end = cmd.FlowControlCommand.NumArguments; i < end; i++)         
            {
                SubRoutineArgument arg = new SubRoutineArgument();

                // Only SrcExpression is read. DestExpression and Description keep the empty
                // strings set in the constructor.
                arg.SrcExpression = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR, 1 + i);

                arguments.Add(arg);
            }

            return true;
        }

        /// <summary>
        /// Writes the three scalar fields, then each argument's SrcExpression into slot i + 1, the
        /// same slots fromPcdmisCommand reads. DestExpression and Description are never written.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.CALL_SUBROUTINE)
            {
                return false;
            }

            cmd.PutText(id, PCDLRN.ENUM_FIELD_TYPES.ID, 0);
            cmd.PutText(subRoutineName, PCDLRN.ENUM_FIELD_TYPES.SUB_NAME, 0);
            cmd.PutText(fileName, PCDLRN.ENUM_FIELD_TYPES.FILE_NAME, 0);

            for (int i = 0; i < arguments.Count; i++)
            {
                cmd.PutText(arguments[i].SrcExpression, PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR, i + 1);
            }

            return true;
        }

        public override object Clone()
        {
            return new CallSubRoutine(this);
        }

        /// <summary>
        /// Matches ID, subroutine name and file name after ToUpper, then the argument lists. The
        /// list comparison also checks the destination and description fields, which never reach
        /// the command. None of these strings may be null.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is CallSubRoutine))
            {
                return -1;
            }

            CallSubRoutine objCS = obj as CallSubRoutine;

            if ((string.Compare(id.ToUpper(), objCS.ID.ToUpper()) == 0) &&
                (string.Compare(subRoutineName.ToUpper(), objCS.SubRoutineName.ToUpper()) == 0) &&
                (string.Compare(fileName.ToUpper(), objCS.FileName.ToUpper()) == 0) &&
                arguments.CompareTo(objCS.Arguments) == 0)
            {
                return 0;
            }

            return -1;
        }
    }

    /// <summary>
    /// Models a LOOP_END command. It has no fields, so its type is its only content.
    /// </summary>
    public class EndLoop : FlowControl
    {
        public EndLoop() : base()
        {

        }

        public EndLoop(PCDLRN.Command cmd) : this()
        {
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Nothing to copy. FlowControl's parameterless constructor is called implicitly.
        /// </summary>
        public EndLoop(EndLoop input)
        {

        }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.LOOP_END };
            }
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.LOOP_END, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        /// <summary>
        /// Accepts only LOOP_END and reads no fields.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.LOOP_END)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Checks the type and writes nothing.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.LOOP_END)
            {
                return false;
            }

            return true;
        }

        public override object Clone()
        {
            return new EndLoop(this);
        }

        /// <summary>
        /// Any two EndLoop instances are equal.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is EndLoop))
            {
                return -1;
            }

            return 0;
        }
    }

    /// <summary>
    /// Models an END_PROGRAM command. It has no fields.
    /// </summary>
    public class EndRoutine : FlowControl
    {
        public EndRoutine() : base()
        {

        }

        public EndRoutine(PCDLRN.Command cmd) : this()
        {
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Nothing to copy, since the class holds no state.
        /// </summary>
        public EndRoutine(EndRoutine input)
        {

        }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.END_PROGRAM };
            }
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.END_PROGRAM, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        /// <summary>
        /// Accepts only END_PROGRAM and reads no fields.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.END_PROGRAM)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Checks the type and writes nothing to cmd.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.END_PROGRAM)
            {
                return false;
            }

            return true;
        }

        public override object Clone()
        {
            return new EndRoutine(this);
        }

        /// <summary>
        /// Any two EndRoutine instances compare as 0.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is EndRoutine))
            {
                return -1;
            }

            return 0;
        }
    }

    /// <summary>
    /// Models an END_SUBROUTINE command. It has no fields.
    /// </summary>
    public class EndSubRoutine : FlowControl
    {
        public EndSubRoutine() : base()
        {

        }

        public EndSubRoutine(PCDLRN.Command cmd) : this()
        {
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Nothing to copy, since the class holds no state.
        /// </summary>
        public EndSubRoutine(EndSubRoutine input)
        {

        }
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.END_SUBROUTINE };
            }
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.END_SUBROUTINE, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        /// <summary>
        /// Accepts only END_SUBROUTINE and reads no fields.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.END_SUBROUTINE)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Checks the type and writes nothing to cmd.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.END_SUBROUTINE)
            {
                return false;
            }

            return true;
        }

        public override object Clone()
        {
            return new EndSubRoutine(this);
        }

        /// <summary>
        /// Any two EndSubRoutine instances compare as 0.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is EndSubRoutine))
            {
                return -1;
            }

            return 0;
        }
    }

    /// <summary>
    /// Common base of every flow-control model in this file. It declares none of the members the
    /// subclasses override, such as SupportedCommandTypes, CreateCommand, fromPcdmisCommand, Clone
    /// and CompareTo; those come from Element's side of the hierarchy.
    /// </summary>
    public abstract class FlowControl : Element
    {
        public FlowControl() : base()
        {

        }

        /// <summary>
        /// The command is ignored here. The subclasses do all reading.
        /// </summary>
        public FlowControl(PCDLRN.Command cmd) 
        {

        }

        /// <summary>
        /// Copies nothing. Each subclass copy constructor copies its own fields.
        /// </summary>
        public FlowControl(FlowControl input)
        {

        }
    }

    /// <summary>
    /// Models the jump target of a GOTO_COMMAND, stored in the LABEL_ID field. ControlPairsBase
    /// also accepts GOTO_COMMAND but reads MODE_TYPE instead; GoTo neither reads nor writes the
    /// mode.
    /// </summary>
    public class GoTo : FlowControl
    {
        string labelID;

        public string LabelID
        {
            get
            {
                return labelID;
            }

            set
            {
                labelID = value;
            }
        }

        public GoTo()
        {
            labelID = string.Empty;
        }

        /// <summary>
        /// Unlike GoTo(), this does not set labelID to empty first. If the command is not a
        /// GOTO_COMMAND, labelID stays null.
        /// </summary>
        public GoTo(PCDLRN.Command inputCmd) : base(inputCmd)
        {
            fromPcdmisCommand(inputCmd);
        }

        /// <summary>
        /// Copies the label after FlowControl's copy constructor, which copies nothing.
        /// </summary>
        public GoTo(GoTo inputCommand) : base(inputCommand)
        {
            labelID = inputCommand.LabelID;
        }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.GOTO_COMMAND };
            }
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.GOTO_COMMAND, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.GOTO_COMMAND)
            {
                return false;
            }
            // The label is read from index 0 of LABEL_ID.
            labelID = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LABEL_ID, 0);           
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.GOTO_COMMAND)
            {
                return false;
            }
            // Writes the label back to the same LABEL_ID index it is read from.
            cmd.PutText(labelID, PCDLRN.ENUM_FIELD_TYPES.LABEL_ID, 0);

            return true;
        }

        public override object Clone()
        {
            return new GoTo(this);
        }

        /// <summary>
        /// Labels are compared after ToUpper, so "L1" and "l1" match. Any other type gives -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is GoTo))
            {
                return -1;
            }

            GoTo comp = obj as GoTo;

            if ((string.Compare(labelID.ToUpper(), comp.LabelID.ToUpper()) == 0))
            {
                return 0;
            }

            return -1;
        }
    }

    /// <summary>
    /// Models a CASE_COMMAND: the CASE mode plus the value expression held in SRC_EXPR slot 0.
    /// </summary>
    public class Case : ControlPairsBase, Interfaces.IContainCondition
    {        
        string expression;

        public string Expression        
        {
            get
            {
                return expression;
            }

            set
            {
                expression = value;
            }
        }

        /// <summary>
        /// Both fields are set after base(), so the mode is CASE before any read.
        /// </summary>
        public Case() : base()
        {
            expression = string.Empty;
            ModeType = Modes.CASE;
        }

        /// <summary>
        /// The default constructor runs first, so the expression stays empty if fromPcdmisCommand
        /// fails or rejects the mode.
        /// </summary>
        public Case(PCDLRN.Command cmd) : this()
        {
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// base(input) copies the mode, then the expression is copied here.
        /// </summary>
        public Case(Case input) : base(input)
        {
            expression = input.Expression;
        }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.CASE_COMMAND };
            }
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.CASE_COMMAND, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        /// <summary>
        /// A CASE_COMMAND passes the base guard with the preset CASE mode intact, so its expression
        /// is read. The base also lets a GOTO or IF_GOTO command through; its expression is read
        /// only when the mapped mode is CASE.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (base.fromPcdmisCommand(cmd))
            {
                if ((ModeType == Modes.CASE))
                {
                    expression = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR, 0);
                    return true;
                }
                return false;
            }
            return false;
        }

        /// <summary>
        /// Unlike the mode-only subclasses, this calls the base. For a GOTO or IF_GOTO command, the
        /// base writes MODE_TYPE before the expression is written.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (ModeType != Modes.CASE)
            {
                return false;
            }
            // The SRC_EXPR field is written only after the base has accepted the command type. A
            // false result from the base leaves the expression unwritten.
            if (base.toPcdmisCommand(ref cmd))
            {
                cmd.PutText(expression, PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR, 0);
                return true;
            }
            return false;
        }

        public override object Clone()
        {
            return new Case(this);
        }

        /// <summary>
        /// Equal when the modes match and the expressions match ignoring case. string.Compare with
        /// ignoreCase set to true also accepts null, and two null expressions compare equal.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is Case))
            {
                return -1;
            }

            Case casCast = obj as Case;

            if (base.CompareTo(obj) == 0 &&
                (string.Compare(expression, casCast.Expression, true) == 0) )
            {
                return 0;
            }

            return -1;
        }
    }
    
    /// <summary>
    /// Same mode-only layout, for DEFAULT_CASE_COMMAND and the DEFAULTCASE mode. Unlike Case, it
    /// carries no expression.
    /// </summary>
    public class DefaultCase : ControlPairsBase
    {        
        public DefaultCase() : base()
        {
            ModeType = Modes.DEFAULTCASE;            
        }

        /// <summary>
        /// The preset DEFAULTCASE mode is in place before the read, whose result is discarded.
        /// </summary>
        public DefaultCase(PCDLRN.Command cmd) : this()
        {
            fromPcdmisCommand(cmd);            
        }

        public DefaultCase(DefaultCase input) : base(input)
        {
        }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.DEFAULT_CASE_COMMAND };
            }
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // Adds a DEFAULT_CASE_COMMAND without writing any fields to it.
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.DEFAULT_CASE_COMMAND, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // True for a DEFAULT_CASE_COMMAND with the preset kept, or for a GOTO or IF_GOTO
            // command whose mapped mode is DEFAULTCASE.
            return base.fromPcdmisCommand(cmd) && (ModeType == Modes.DEFAULTCASE);
        }

        /// <summary>
        /// Only reports whether the mode is still DEFAULTCASE. Nothing is written to cmd.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (ModeType != Modes.DEFAULTCASE)
            {
                return false;
            }
            return true;
        }

        public override object Clone()
        {
            return new DefaultCase(this);
        }
        
        /// <summary>
        /// Only another DefaultCase can compare equal.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is DefaultCase))
            {
                return -1;
            }

            return base.CompareTo(obj);
        }
    }
    
    /// <summary>
    /// Same mode-only layout, for ELSE_COMMAND and the ELSE mode.
    /// </summary>
    public class Else : ControlPairsBase
    {
        public Else() : base()
        {
            ModeType = Modes.ELSE;
        }

        public Else(PCDLRN.Command cmd) : this()
        {
            fromPcdmisCommand(cmd);
        }

        public Else(Else input) : base(input)
        {
        }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.ELSE_COMMAND };
            }
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // Adds an ELSE_COMMAND without writing any fields to it.
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.ELSE_COMMAND, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // True for an ELSE_COMMAND with the preset kept, or for a GOTO or IF_GOTO command
            // whose mapped mode is ELSE.
            return base.fromPcdmisCommand(cmd) && (ModeType == Modes.ELSE);
        }

        /// <summary>
        /// Only reports whether the mode is still ELSE. Nothing is written to cmd.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (ModeType != Modes.ELSE)
            {
                return false;
            }
            return true;
        }

        public override object Clone()
        {
            return new Else(this);
        }

        /// <summary>
        /// Only another Else can compare equal.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is Else))
            {
                return -1;
            }

            return base.CompareTo(obj);
        }
    }
    
    /// <summary>
    /// Models an ELSE_IF_COMMAND: the ELSEIF mode plus the condition held in SRC_EXPR slot 0.
    /// </summary>
    public class ElseIf : ControlPairsBase, Interfaces.IContainCondition
    {
        string expression;

        public string Expression
        {
            get
            {
                return expression;
            }

            set
            {
                expression = value;
            }
        }

        public ElseIf() : base()
        {
            ModeType = Modes.ELSEIF;
            expression = string.Empty;
        }

        /// <summary>
        /// The expression stays empty when the read fails, because the default constructor runs
        /// first.
        /// </summary>
        public ElseIf(PCDLRN.Command cmd) : this()
        {
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// base(input) copies the mode, then the condition is copied here.
        /// </summary>
        public ElseIf(ElseIf input) : base(input)
        {
            expression = input.Expression;
        }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.ELSE_IF_COMMAND };
            }
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.ELSE_IF_COMMAND, true);
            toPcdmisCommand(ref cmd);
            return cmd;
        }

        /// <summary>
        /// An ELSE_IF_COMMAND keeps the ELSEIF preset, so its condition is read. A GOTO or IF_GOTO
        /// command is read only when its mapped mode is ELSEIF; otherwise the mode it carried stays
        /// and the condition is left unchanged.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (base.fromPcdmisCommand(cmd))
            {
                if ((ModeType == Modes.ELSEIF))
                {
                    expression = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR, 0);
                    return true;
                }
                return false;
            }
            return false;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (ModeType != Modes.ELSEIF)
            {
                return false;
            }
            // The pattern matches Case: the mode is checked, then the base accepts the type, then
            // the condition goes into SRC_EXPR slot 0.
            if (base.toPcdmisCommand(ref cmd))
            {
                cmd.PutText(expression, PCDLRN.ENUM_FIELD_TYPES.SRC_EXPR, 0);
                return true;
            }
            return false;
        }

        public override object Clone()
        {
            return new ElseIf(this);
        }

        /// <summary>
        /// Equal when the modes match and the conditions match ignoring case. Passing the cast
        /// eiCast to the base gives the same result as passing obj.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is ElseIf))
            {
                return -1;
            }

            ElseIf eiCast = obj as ElseIf;

            if (base.CompareTo(eiCast) == 0 &&
                (string.Compare(expression, eiCast.Expression, true) == 0))
            {
                return 0;
            }

            return -1;
        }
    }
}
