/*
 * Mirrors a PC-DMIS trace field command: name, current value, data source, display message,
 * display mode and a list of value options. fromPcdmisCommand reads each field as text, parses the
 * data source as an integer and the display mode as a DisplayTraceEnum name, and reads value
 * options from index 1 until an empty text comes back. toPcdmisCommand writes everything back in
 * the same forms. Both methods turn any exception into a false result, so the object or the
 * command may be left partly updated.
 */
using PCDLRN;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
  public class TraceField : Element
  {
    /// <summary>
    /// Ordered option texts, stored in the command at indexes 1 through n.
    /// </summary>
    private List<string> valueOptions = new List<string>();

    public string TraceName { get; set; }

    public string TraceValue { get; set; }

    public TraceDataSourceEnum CurrentDataSource { get; set; }

    public string DisplayMessage { get; set; }

    public DisplayTraceEnum DisplayDuringExecution { get; set; }

    public List<string> ValueOptions
    {
      get => this.valueOptions;
      set => this.valueOptions = value;
    }

    public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE>()
    {
      OBTYPE.TRACEFIELD
    };

    public TraceField()
    {
    }

    /// <summary>
    /// The result is ignored, so a command of another type leaves the defaults, and one that fails
    /// to parse leaves the properties partly set.
    /// </summary>
    public TraceField(Command cmd) => this.fromPcdmisCommand(cmd);

    /// <summary>
    /// The option list is rebuilt item by item, so each object owns a separate list.
    /// </summary>
    public TraceField(TraceField inputCmd)
    {
      this.DisplayDuringExecution = inputCmd.DisplayDuringExecution;
      this.TraceName = inputCmd.TraceName;
      this.TraceValue = inputCmd.TraceValue;
      this.DisplayMessage = inputCmd.DisplayMessage;
      this.CurrentDataSource = inputCmd.CurrentDataSource;
      this.ValueOptions.Clear();
      int index1 = 0;
      int index2 = ((IEnumerable<string>) inputCmd.ValueOptions).Count<string>();
      while (index1 < index2)
      {
        this.ValueOptions.Add(inputCmd.ValueOptions[index1]);
        ++index1;
      }
    }

    public override object Clone() => (object) new TraceField(this);

    public override Command CreateCommand(PartProgram partProgram)
    {
      Command cmd = partProgram.Commands.Add(OBTYPE.TRACEFIELD, true);
      if (cmd != null)
        this.toPcdmisCommand(ref cmd);
      return cmd;
    }

    public override bool fromPcdmisCommand(Command cmd)
    {
      if (cmd.Type != OBTYPE.TRACEFIELD)
        return false;
      try
      {
        string dataSource = cmd.GetText(ENUM_FIELD_TYPES.TRACE_DATA_SOURCE, 0);
        // int.Parse throws on non-numeric text. The catch below turns that into false, and the
        // fields after it stay unread.
        this.CurrentDataSource = (TraceDataSourceEnum) int.Parse(dataSource);
        string displayTrace = cmd.GetText(ENUM_FIELD_TYPES.DISPLAY_TRACE, 0);
        // Enum.Parse ignores case and accepts either a member name or a number, which covers the
        // ToString output written by toPcdmisCommand.
        this.DisplayDuringExecution = (DisplayTraceEnum) Enum.Parse(typeof (DisplayTraceEnum), displayTrace, true);
        this.TraceName = cmd.GetText(ENUM_FIELD_TYPES.TRACE_NAME, 0);
        this.ValueOptions.Clear();
        int optionIndex = 1;
        string option;
        // Reading stops at the first empty option. For example, stored options "A", "", "C" load
        // only "A".
        for (option = cmd.GetText(ENUM_FIELD_TYPES.TRACE_VALUE_OPTION, optionIndex); option != string.Empty; option = cmd.GetText(ENUM_FIELD_TYPES.TRACE_VALUE_OPTION, optionIndex))
        {
          this.ValueOptions.Add(option);
          ++optionIndex;
        }
        this.TraceValue = cmd.GetText(ENUM_FIELD_TYPES.TRACE_VALUE, 0);
        this.DisplayMessage = cmd.GetText(ENUM_FIELD_TYPES.TRACE_DISPLAY_MESSAGE, 0);
      }
      catch (Exception)
      {
        return false;
      }
      return true;
    }

    /// <summary>
    /// No command type check is made here; CreateCommand supplies a command created as TRACEFIELD.
    /// </summary>
    public override bool toPcdmisCommand(ref Command cmd)
    {
      try
      {
        // The data source is written as its integer and the display mode as its enum name, the
        // forms fromPcdmisCommand parses.
        cmd.PutText(((int) this.CurrentDataSource).ToString(), ENUM_FIELD_TYPES.TRACE_DATA_SOURCE, 0);
        cmd.PutText(this.DisplayDuringExecution.ToString(), ENUM_FIELD_TYPES.DISPLAY_TRACE, 0);
        cmd.PutText(this.TraceName, ENUM_FIELD_TYPES.TRACE_NAME, 0);
        for (int index = 0; index < this.ValueOptions.Count; ++index)
          cmd.PutText(this.ValueOptions[index], ENUM_FIELD_TYPES.TRACE_VALUE_OPTION, index + 1);
        cmd.PutText(this.TraceValue, ENUM_FIELD_TYPES.TRACE_VALUE, 0);
        cmd.PutText(this.DisplayMessage, ENUM_FIELD_TYPES.TRACE_DISPLAY_MESSAGE, 0);
      }
      catch (Exception)
      {
        return false;
      }
      return true;
    }

    public override int CompareTo(object obj)
    {
      if (!(obj is TraceField))
        return -1;
      TraceField traceField = obj as TraceField;
      // The texts are compared with string.CompareTo, which is case-sensitive.
      if (this.DisplayDuringExecution != traceField.DisplayDuringExecution || this.TraceName.CompareTo(traceField.TraceName) != 0 || this.TraceValue.CompareTo(traceField.TraceValue) != 0 || this.DisplayMessage.CompareTo(traceField.DisplayMessage) != 0 || this.CurrentDataSource != traceField.CurrentDataSource)
        return -1;
      // Value options only matter when the data source has the underlying value 0. With any other
      // source, two fields that differ only in their options compare equal.
      if ((int) this.CurrentDataSource == 0)
      {
        if (this.ValueOptions.Count != traceField.ValueOptions.Count)
          return -1;
        for (int index = 0; index < this.ValueOptions.Count; ++index)
        {
          if (this.ValueOptions[index] != traceField.ValueOptions[index])
            return -1;
        }
      }
      return 0;
    }
  }
}
