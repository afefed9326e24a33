/*
 * Runs a small dialog that exports the active part program of a running PCDLRN application to a
 * DMIS output file through DmisOut2. On load it ends the process unless a window of the named
 * class exists and the application has at least one part program open. It then either exports at
 * once from comma-separated command-line arguments, or fills the file-name box from a DmisOut.ini
 * file in the user's directory. The drive, directory and file lists feed the path box. The OK
 * handler normalizes the name to a .DMO extension, writes the directory and name back to the INI
 * file, exports, and ends the process.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using PCDLRN;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.Windows.Forms;


namespace DMIS_OUT
{
	
	/// <summary>
	/// Dialog whose control properties attach their own event handlers. It also keeps the COM
	/// handles and path state shared by the load, OK and INI methods.
	/// </summary>
	[DesignerGenerated()]
	internal class Form1 : Form
	{
		
		private IContainer components;
		
		[AccessedThroughProperty("Check2")]
		private CheckBox _Check2;
		
		[AccessedThroughProperty("Command2")]
		private Button _Command2;
		
		[AccessedThroughProperty("Command1")]
		private Button _Command1;
		
		[AccessedThroughProperty("Check1")]
		private CheckBox _Check1;
		
		[AccessedThroughProperty("Drive1")]
		private Microsoft.VisualBasic.Compatibility.VB6.DriveListBox _Drive1;
		
		[AccessedThroughProperty("File1")]
		private Microsoft.VisualBasic.Compatibility.VB6.FileListBox _File1;
		
		[AccessedThroughProperty("Dir1")]
		private Microsoft.VisualBasic.Compatibility.VB6.DirListBox _Dir1;
		
		[AccessedThroughProperty("Text1")]
		private TextBox _Text1;
		
		[AccessedThroughProperty("Label1")]
		private Label _Label1;
		
		public ToolTip ToolTip1;
		
		/// <summary>
		/// Attached to the already running instance in Form1_Load; Part is taken from its
		/// ActivePartProgram.
		/// </summary>
		public PCDLRN.Application PCDApp;


		public PartPrograms PartProgs;

		public PCDLRN.Commands Cmds;

		[AccessedThroughProperty("Part")]
		private PartProgram _Part;

		/// <summary>
		/// Set from the application's CurrentUserDirectory; the INI path is this value plus
		/// "\DmisOut.ini".
		/// </summary>
		private string strINIDirectory;
		/// <summary>
		/// strDirectory and strFilename hold the split of the chosen path; SaveIniFile writes them
		/// and LoadIniFile reads them back.
		/// </summary>
		private string strDirectory;
		private string strFilename;
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		private void Command1_Click(object eventSender, EventArgs eventArgs)
		{
			// Normalizes the typed name so it ends in .DMO, case-insensitively: "C:\out\part"
			// becomes "C:\out\part.DMO", "part." becomes "part.DMO", and "ab" (shorter than 4)
			// becomes "ab.DMO".
			string fileName = Text1.Text;
			if (Strings.Len(fileName) < 4)
				fileName += ".DMO";
			if (Strings.Right(fileName, 1) == ".")
				fileName += "DMO";
			if (Strings.Right(Strings.UCase(fileName), 4) != ".DMO")
				fileName += ".DMO";
			// InStrRev gives the 1-based position of the last backslash, or 0 if there is none.
			// For "C:\out\part.DMO" it is 7, so the directory is the first 6 characters, "C:\out",
			// and the name is the last 15-7=8, "part.DMO". With no backslash, Math.Max keeps the
			// length at 0: the directory is empty and the name is the whole string.
			int slash = Strings.InStrRev(fileName, "\\", -1, CompareMethod.Binary);
			strDirectory = Strings.Left(fileName, Math.Max(checked(slash - 1), 0));
			strFilename = Strings.Right(fileName, checked(Strings.Len(fileName) - slash));
			string iniFile = strINIDirectory + "\\DmisOut.ini";
			SaveIniFile(ref iniFile);
			// The check states pass as 0 for unchecked, 1 for checked and 2 for indeterminate. The
			// INI file is saved before the export, and the process ends right after it.
			Part.DmisOut2((int) Check1.CheckState, fileName, (int) Check2.CheckState);
			ProjectData.EndApp();
		}
		
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		private void Command2_Click(object eventSender, EventArgs eventArgs)
		{
			ProjectData.EndApp();
		}
		
		/// <summary>
		/// Fires when Drive1_SelectedIndexChanged sets Dir1.Path, so a drive change also refreshes
		/// the file list and the path box.
		/// </summary>
		private void Dir1_Change(object eventSender, EventArgs eventArgs)
		{
			File1.Path = Dir1.Path;
			Text1.Text = Dir1.Path;
		}
		
		private void Dir1_Select()
		{
			Text1.Text = Dir1.Path;
		}
		
		private void Drive1_SelectedIndexChanged(object eventSender, EventArgs eventArgs)
		{
			
			Dir1.Path = Drive1.Drive;
			
		}
		
		private void File1_SelectedIndexChanged(object eventSender, EventArgs eventArgs)
		{
			// A drive root such as "C:\" already ends in a backslash, so only then is the
			// separator not added: "C:\" gives "C:\a.dmo" and "C:\out" gives "C:\out\a.dmo".
			if (Strings.Right(File1.Path, 1) == "\\")
				Text1.Text = Dir1.Path + File1.FileName;
			else
				Text1.Text = Dir1.Path + "\\" + File1.FileName;
		}
		
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		private void Form1_Load(object eventSender, EventArgs eventArgs)
		{
			object programs;
			string className = "CytaVikIncPC-DMISWndClass";
			string windowName = null;
			int hWnd;
			int count;
			object args = null;
			
			// A null window name matches a window of this class with any title.
			hWnd = FindWindow(className, windowName);
			if (hWnd == 0)
			{
				Interaction.MsgBox(My.Resources.Resources.str103, MsgBoxStyle.OkOnly, My.Resources.Resources.str102);
				ProjectData.EndApp();
			}
			
			Label1.Text = My.Resources.Resources.str105;
			Check1.Text = My.Resources.Resources.str106;
			Check2.Text = My.Resources.Resources.str109;
			Command1.Text = My.Resources.Resources.str108;
			Command2.Text = My.Resources.Resources.str107;
			this.Text = My.Resources.Resources.str102;
			
			// GetActiveObject attaches to an instance registered as running; it throws if none is.
			PCDApp = (PCDLRN.Application) Marshal.GetActiveObject("PCDLRN.Application");
			programs = PCDApp.PartPrograms;
			// Count is read by late binding because programs is typed object.
			if (Operators.ConditionalCompareObjectEqual(
				NewLateBinding.LateGet(programs, null, "Count", new object[0], null, null, null), 0, false))
			{
				Interaction.MsgBox(My.Resources.Resources.str104, MsgBoxStyle.OkOnly, My.Resources.Resources.str102);
				ProjectData.EndApp();
			}
			
			Part = PCDApp.ActivePartProgram;
			strINIDirectory = PCDApp.CurrentUserDirectory;
			
			// With arguments "path,true,false" the box and both checks are set, and Command1_Click
			// exports and ends the process. The INI loading below therefore runs only for
			// interactive starts.
			if (Interaction.Command() != "")
			{
				count = Parser(Interaction.Command(), ",", ref args);
				if (count > 0)
					Text1.Text = Conversions.ToString(NewLateBinding.LateIndexGet(args, new object[] { 0 }, null));
				if (count > 1)
					Check1.CheckState = Strings.UCase(Conversions.ToString(NewLateBinding.LateIndexGet(args, new object[] { 1 }, null))) == "TRUE"
						? CheckState.Checked
						: CheckState.Unchecked;
				if (count > 2)
					Check2.CheckState = Strings.UCase(Conversions.ToString(NewLateBinding.LateIndexGet(args, new object[] { 2 }, null))) == "TRUE"
						? CheckState.Checked
						: CheckState.Unchecked;
				Command1_Click(Command1, new EventArgs());
			}
			
			// FileSystem.Dir returns an empty string when the file does not exist.
			if (Strings.Len(FileSystem.Dir(strINIDirectory + "\\DmisOut.ini", FileAttribute.Normal)) != 0)
			{
				string iniFile = strINIDirectory + "\\DmisOut.ini";
				LoadIniFile(ref iniFile);
			}
			
			if (Strings.Right(File1.Path, 1) == "\\")
			{
				// Only the stored file name is reused, appended to the application's
				// DefaultFilePath rather than to the stored directory. "dmis-out.dmo" is used when
				// the INI gave no name.
				if (Strings.Len(strFilename) > 0)
					Text1.Text = PCDApp.DefaultFilePath + strFilename;
				else
					Text1.Text = PCDApp.DefaultFilePath + "dmis-out.dmo";
			}
			else
			{
				if (Strings.Len(strFilename) > 0)
					Text1.Text = PCDApp.DefaultFilePath + strFilename;
				else
					Text1.Text = PCDApp.DefaultFilePath + "dmis-out.dmo";
			}
		}
		
		/// <summary>
		/// Reads the Directory and Name keys of the OUTPUTFILE section into strDirectory and
		/// strFilename. A missing key yields the empty default.
		/// </summary>
		private void LoadIniFile(ref string IniFile)
		{
			short length;
			// The native call writes into this 1024-space buffer in place (nSize 1024); RTrim then
			// drops the unused trailing spaces.
			string buffer = Strings.Space(1024);
			string section = "OUTPUTFILE";
			string key = "Directory";
			string defaultValue = "";
			length = checked((short) GetPrivateProfileString(ref section, ref key, ref defaultValue, ref buffer, 1024, ref IniFile));
			strDirectory = Strings.RTrim(buffer);
			
			buffer = Strings.Space(1024);
			section = "OUTPUTFILE";
			key = "Name";
			defaultValue = "";
			length = checked((short) GetPrivateProfileString(ref section, ref key, ref defaultValue, ref buffer, 1024, ref IniFile));
			strFilename = Strings.RTrim(buffer);
		}
		
		/// <summary>
		/// Writes strDirectory and strFilename under OUTPUTFILE, so the next interactive load can
		/// offer the same file name.
		/// </summary>
		private void SaveIniFile(ref string IniFile)
		{
			string section = "OUTPUTFILE";
			string key = "Directory";
			WritePrivateProfileString(ref section, ref key, ref strDirectory, ref IniFile);
			section = "OUTPUTFILE";
			key = "Name";
			WritePrivateProfileString(ref section, ref key, ref strFilename, ref IniFile);
		}
		
		/// <summary>
		/// Splits sParameter on sDelimiter into an object array in v and returns its length, or 0
		/// if anything throws. For "C:\a.dmo, true, false": the first comma is at 9, so
		/// v[0]="C:\a.dmo" and the trimmed rest is "true, false". Then v[1]="true" and the rest is
		/// "false", which becomes v[2]. The count is 3.
		/// </summary>
		private int Parser(string sParameter, string sDelimiter, ref object v)
		{
			int count;
			ProjectData.ClearProjectError();
			try
			{
				short index = 0;
				// v starts with one slot, so a delimiter-free input still fills index 0 below and
				// returns 1.
				v = new object[1];
				while (Strings.InStr(sParameter, sDelimiter, CompareMethod.Binary) != 0)
				{
					short position = checked((short) Strings.InStr(sParameter, sDelimiter, CompareMethod.Binary));
					// The array is regrown to index+1 slots before each store. Leading and
					// trailing spaces are trimmed only from the remainder, so a token keeps any
					// spaces just before its delimiter.
					v = Utils.CopyArray((Array) v, new object[checked(index + 1)]);
					NewLateBinding.LateIndexSet(v, new object[] { index, Strings.Left(sParameter, checked(position - 1)) }, null);
					sParameter = Strings.Trim(Strings.Right(sParameter, checked(Strings.Len(sParameter) - position)));
					index = checked((short) (index + 1));
				}
				// A trailing delimiter leaves an empty remainder and adds no empty last element:
				// "a," gives a count of 1.
				if (Strings.Len(sParameter) > 0)
				{
					v = Utils.CopyArray((Array) v, new object[checked(index + 1)]);
					NewLateBinding.LateIndexSet(v, new object[] { index, sParameter }, null);
				}
				count = ((Array) v).Length;
			}
			catch (Exception ex)
			{
				// Any failure, including a checked short overflow past 32767 tokens, is cleared
				// and reported as 0.
				ProjectData.SetProjectError(ex);
				count = 0;
				ProjectData.ClearProjectError();
			}
			return count;
		}
		
		public virtual CheckBox Check2
		{
			get
			{
				
				return _Check2;
				
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				
				_Check2 = value;
				
			}
		}
		
		public virtual Button Command2
		{
			get
			{
				
				return _Command2;
				
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				
				// Moving the Click handler from the old button to the new one keeps exactly one
				// subscription on whichever button is current. The other event-wired properties
				// follow the same pattern.
				EventHandler value2 = Command2_Click;
				
				Button command = _Command2;
				
				if (command != null)
					command.Click -= value2;
				_Command2 = value;
				command = _Command2;
				
				if (command != null)
					command.Click += value2;
				
			}
		}
		
		public virtual Button Command1
		{
			get
			{
				
				return _Command1;
				
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				
				EventHandler value2 = Command1_Click;
				
				Button command = _Command1;
				
				if (command != null)
					command.Click -= value2;
				_Command1 = value;
				command = _Command1;
				
				if (command != null)
					command.Click += value2;
				
			}
		}
		
		public virtual CheckBox Check1
		{
			get
			{
				
				return _Check1;
				
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				
				_Check1 = value;
				
			}
		}
		
		public virtual Microsoft.VisualBasic.Compatibility.VB6.DriveListBox Drive1
		{
			get
			{
				
				return _Drive1;
				
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				
				EventHandler value2 = Drive1_SelectedIndexChanged;
				
				Microsoft.VisualBasic.Compatibility.VB6.DriveListBox
					drive = _Drive1;
				
				if (drive != null)
					drive.SelectedIndexChanged -= value2;
				_Drive1 = value;
				drive = _Drive1;
				
				if (drive != null)
					drive.SelectedIndexChanged += value2;
				
			}
		}
		
		public virtual Microsoft.VisualBasic.Compatibility.VB6.FileListBox File1
		{
			get
			{
				
				return _File1;
				
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				
				EventHandler value2 = File1_SelectedIndexChanged;
				
				Microsoft.VisualBasic.Compatibility.VB6.FileListBox
					file = _File1;
				
				if (file != null)
					file.SelectedIndexChanged -= value2;
				_File1 = value;
				file = _File1;
				
				if (file != null)
					file.SelectedIndexChanged += value2;
				
			}
		}
		
		public virtual Microsoft.VisualBasic.Compatibility.VB6.DirListBox Dir1
		{
			get
			{
				
				return _Dir1;
				
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				
				EventHandler value2 = Dir1_Change;
				
				Microsoft.VisualBasic.Compatibility.VB6.DirListBox
					dir = _Dir1;
				
				if (dir != null)
					dir.Change -= value2;
				_Dir1 = value;
				dir = _Dir1;
				
				if (dir != null)
					dir.Change += value2;
				
			}
		}
		
		public virtual TextBox Text1
		{
			get
			{
				
				return _Text1;
				
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				
				_Text1 = value;
				
			}
		}
		
		public virtual Label Label1
		{
			get
			{
				return _Label1;
				
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				
				_Label1 = value;
				
			}
		}
		/// <summary>
		/// Controls are assigned through their properties so that the setters attach the event
		/// handlers. The captions set here are replaced by resource strings in Form1_Load.
		/// </summary>
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.components = new Container();
			System.ComponentModel.ComponentResourceManager resources =
				new System.ComponentModel.ComponentResourceManager(typeof(Form1));
			this.ToolTip1 = new ToolTip(this.components);
			this.Check2 = new CheckBox();
			this.Command2 = new Button();
			this.Command1 = new Button();
			this.Check1 = new CheckBox();
			this.Drive1 = new Microsoft.VisualBasic.Compatibility.VB6.DriveListBox();
			this.File1 = new Microsoft.VisualBasic.Compatibility.VB6.FileListBox();
			this.Dir1 = new Microsoft.VisualBasic.Compatibility.VB6.DirListBox();
			this.Text1 = new TextBox();
			this.Label1 = new Label();
			this.SuspendLayout();
			Check2.BackColor = SystemColors.Control;
			Check2.Cursor = Cursors.Default;
			Check2.Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			Check2.ForeColor = SystemColors.ControlText;
			Check2.Location = new Point(16, 232);
			Check2.Name = "Check2";
			Check2.RightToLeft = RightToLeft.No;
			Check2.Size = new Size(233, 25);
			Check2.TabIndex = 8;
			Check2.Text = "Output Last Instance Only";
			Check2.UseVisualStyleBackColor = false;
			Command2.AutoSize = true;
			Command2.BackColor = SystemColors.Control;
			Command2.Cursor = Cursors.Default;
			Command2.Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			Command2.ForeColor = SystemColors.ControlText;
			Command2.Location = new Point(296, 208);
			Command2.Name = "Command2";
			Command2.RightToLeft = RightToLeft.No;
			Command2.Size = new Size(73, 25);
			Command2.TabIndex = 7;
			Command2.Text = "Cancel";
			Command2.UseVisualStyleBackColor = false;
			Command1.AutoSize = true;
			Command1.BackColor = SystemColors.Control;
			Command1.Cursor = Cursors.Default;
			Command1.Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			Command1.ForeColor = SystemColors.ControlText;
			Command1.Location = new Point(376, 208);
			Command1.Name = "Command1";
			Command1.RightToLeft = RightToLeft.No;
			Command1.Size = new Size(73, 25);
			Command1.TabIndex = 6;
			Command1.Text = "OK";
			Command1.UseVisualStyleBackColor = false;
			Check1.BackColor = SystemColors.Control;
			Check1.Cursor = Cursors.Default;
			Check1.Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			Check1.ForeColor = SystemColors.ControlText;
			Check1.Location = new Point(16, 208);
			Check1.Name = "Check1";
			Check1.RightToLeft = RightToLeft.No;
			Check1.Size = new Size(233, 25);
			Check1.TabIndex = 5;
			Check1.Text = "Use Execute Order";
			Check1.UseVisualStyleBackColor = false;
			Drive1.BackColor = SystemColors.Window;
			Drive1.Cursor = Cursors.Default;
			Drive1.Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			Drive1.ForeColor = SystemColors.WindowText;
			Drive1.FormattingEnabled = true;
			Drive1.Location = new Point(16, 16);
			Drive1.Name = "Drive1";
			Drive1.Size = new Size(209, 21);
			Drive1.TabIndex = 3;
			File1.BackColor = SystemColors.Window;
			File1.Cursor = Cursors.Default;
			File1.Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			File1.ForeColor = SystemColors.WindowText;
			File1.FormattingEnabled = true;
			File1.Location = new Point(240, 16);
			File1.Name = "File1";
			File1.Pattern = "*.*";
			File1.Size = new Size(209, 144);
			File1.TabIndex = 2;
			Dir1.BackColor = SystemColors.Window;
			Dir1.Cursor = Cursors.Default;
			Dir1.Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			Dir1.ForeColor = SystemColors.WindowText;
			Dir1.FormattingEnabled = true;
			Dir1.IntegralHeight = false;
			Dir1.Location = new Point(16, 48);
			Dir1.Name = "Dir1";
			Dir1.Size = new Size(209, 111);
			Dir1.TabIndex = 1;
			Text1.AcceptsReturn = true;
			Text1.BackColor = SystemColors.Window;
			Text1.Cursor = Cursors.IBeam;
			Text1.Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			Text1.ForeColor = SystemColors.WindowText;
			Text1.Location = new Point(88, 176);
			Text1.MaxLength = 0;
			Text1.Name = "Text1";
			Text1.RightToLeft = RightToLeft.No;
			Text1.Size = new Size(361, 19);
			Text1.TabIndex = 0;
			Label1.BackColor = SystemColors.Control;
			Label1.Cursor = Cursors.Default;
			Label1.Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			Label1.ForeColor = SystemColors.ControlText;
			Label1.Location = new Point(24, 176);
			Label1.Name = "Label1";
			Label1.RightToLeft = RightToLeft.No;
			Label1.Size = new Size(57, 17);
			Label1.TabIndex = 4;
			Label1.Text = "File Name:";
			AcceptButton = Command1;
			AutoScaleDimensions = new SizeF(96f, 96f);
			AutoScaleMode = AutoScaleMode.Dpi;
			AutoSize = true;
			BackColor = SystemColors.Control;
			ClientSize = new Size(464, 268);
			Controls.Add(Check2);
			Controls.Add(Command2);
			Controls.Add(Command1);
			Controls.Add(Check1);
			Controls.Add(Drive1);
			Controls.Add(File1);
			Controls.Add(Dir1);
			Controls.Add(Text1);
			Controls.Add(Label1);
			Cursor = Cursors.Default;
			Font = new Font("Arial", 8f, FontStyle.Regular, GraphicsUnit.Point, 0);
			Icon = ((Icon) (resources.GetObject("$this.Icon")));
			Location = new Point(4, 23);
			Name = "Form1";
			RightToLeft = RightToLeft.No;
			Text = "DMIS-Out Wizard";
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		
		/// <summary>
		/// Returns the window handle as an int, or 0 when no matching window exists.
		/// </summary>
		[DllImport("user32", EntryPoint = "FindWindowA", ExactSpelling = true, CharSet=CharSet.Ansi, SetLastError = true)]
		private static extern int FindWindow([MarshalAs(UnmanagedType.LPStr)] string lpClassName,
			[MarshalAs(UnmanagedType.LPStr)] string lpWindowName);
		
		/// <summary>
		/// VBByRefStr passes each string by reference, so the text written into lpReturnedString
		/// comes back in the caller's buffer. The return value is the number of characters copied.
		/// </summary>
		[DllImport("kernel32", EntryPoint = "GetPrivateProfileStringA", ExactSpelling = true, CharSet=CharSet.Ansi, SetLastError = true)]
		private static extern int GetPrivateProfileString([MarshalAs(UnmanagedType.VBByRefStr)] ref string lpAppName,
			[MarshalAs(UnmanagedType.VBByRefStr)] ref string lpKeyName,
			[MarshalAs(UnmanagedType.VBByRefStr)] ref string lpDefault,
			[MarshalAs(UnmanagedType.VBByRefStr)] ref string lpReturnedString, int nSize,
			[MarshalAs(UnmanagedType.VBByRefStr)] ref string lpFileName);
		
		/// <summary>
		/// The third string is the value stored under KeyName.
		/// </summary>
		[DllImport("kernel32", EntryPoint = "WritePrivateProfileStringA", ExactSpelling = true, CharSet=CharSet.Ansi, SetLastError = true)]
		private static extern bool WritePrivateProfileString([MarshalAs(UnmanagedType.VBByRefStr)] ref string AppName,
			[MarshalAs(UnmanagedType.VBByRefStr)] ref string KeyName,
			[MarshalAs(UnmanagedType.VBByRefStr)] ref string keydefault,
			[MarshalAs(UnmanagedType.VBByRefStr)] ref string filename);
		[DebuggerNonUserCode()]
		public Form1()
		{
			
			// Load is subscribed before the controls are built. Form1_Load runs when the form is
			// first shown, after InitializeComponent has completed.
			Load += Form1_Load;
			InitializeComponent();
			
		}
		
		[DebuggerNonUserCode()]
		protected override void Dispose(bool Disposing)
		{
			
			if (Disposing)
			{
				
				if (components != null)
					components.Dispose();
			}
			base.Dispose(Disposing);
			
		}

        /// <summary>
        /// Active part program captured in Form1_Load; Command1_Click calls DmisOut2 on it.
        /// </summary>
        public virtual PartProgram Part
        {
            get
            {
                return this._Part;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                this._Part = value;
            }
        }
    }
}
