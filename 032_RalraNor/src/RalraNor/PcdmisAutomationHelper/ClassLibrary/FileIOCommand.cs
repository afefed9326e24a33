/*
 * Holds one PCDLRN file input/output command as a sub-command kind plus the operands that kind
 * uses: a file pointer, source text, destination expression, buffer size, file names, dialog
 * caption and three mode settings. fromPcdmisCommand reads the FILE_COMMAND_TYPE toggle and then
 * only the fields that kind uses. toPcdmisCommand writes the same fields back and sets the kind
 * toggle from a fixed number per branch, and CompareTo matches only that kind's fields. Fields a
 * kind does not use keep whatever value they had, whether defaults from initializeData or values
 * from earlier reads.
 */
using System;
using System.Collections.Generic;

using MeasurLib;

using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
	public class FileIOCommand : Element
	{
		/// <summary>
		/// These defaults match initializeData, which resets the same fields except failOnExist.
		/// </summary>
		private FileIOCommandTypeEnum fileIOCommandType = FileIOCommandTypeEnum.OPEN;
		private string filePointer = String.Empty;
		private string destinationExpression = String.Empty;
		private string text = String.Empty;
		/// <summary>
		/// Read only for READ_BLOCK, where it is parsed from text, and written back as text in that
		/// same branch.
		/// </summary>
		private int bufferSize = 1;
		private string fileName = String.Empty;
		/// <summary>
		/// fileName1 and fileName2 hold the two names used by COPY and MOVE, read from FILE_NAME
		/// indices 1 and 2; fileName holds the single name of OPEN, DELETE and EXISTS, taken from
		/// index 1.
		/// </summary>
		private string fileName1 = String.Empty;
		private string fileName2 = String.Empty;
		/// <summary>
		/// Used only by DIALOG, which stores the caption in the SRC_EXPR field, the same field that
		/// text uses for the other kinds.
		/// </summary>
		private string dialogCaption = String.Empty;
		private FileOpenModeEnum fileOpenMode = FileOpenModeEnum.READ;
		private FileCloseModeEnum fileCloseMode = FileCloseModeEnum.KEEP;
		/// <summary>
		/// Used only by COPY.
		/// </summary>
		private FailOnExistEnum failOnExist = FailOnExistEnum.FAILIFDESTEXISTS;

		#region Properties
		/// <summary>
		/// Changing the kind does not clear fields of the previous kind; they stay stored but are
		/// neither written nor compared.
		/// </summary>
		public FileIOCommandTypeEnum FileIOCommandType { get { return fileIOCommandType; } set { fileIOCommandType = value; } }
		public string FilePointer { get { return filePointer; } set { filePointer = value; } }
		public string DestinationExpression { get { return destinationExpression; } set { destinationExpression = value; } }
		public string Text { get { return text; } set { text = value; } }
		public int BufferSize { get { return bufferSize; } set { bufferSize = value; } }
		public string FileName { get { return fileName; } set { fileName = value; } }
		public string FileName1 { get { return fileName1; } set { fileName1 = value; } }
		public string FileName2 { get { return fileName2; } set { fileName2 = value; } }
		public FileOpenModeEnum FileOpenMode { get { return fileOpenMode; } set { fileOpenMode = value; } }
		public FileCloseModeEnum FileCloseMode { get { return fileCloseMode; } set { fileCloseMode = value; } }
		public string DialogCaption { get { return dialogCaption; } set { dialogCaption = value; } }
		public FailOnExistEnum FailOnExist { get { return failOnExist; } set { failOnExist = value; } }
		/// <summary>
		/// A new list is built on every get, so a caller that changes it affects no other caller.
		/// </summary>
		public override List<OBTYPE> SupportedCommandTypes { get { return new List<OBTYPE>() { OBTYPE.FILE_IO_OBJECT }; } }
		#endregion Properties

		#region Constructors
		public FileIOCommand()
		{
			initializeData();
		}

		public FileIOCommand(Command cmd)
		{
			// Resetting first means any field the command's kind does not read keeps its default,
			// and an unknown kind leaves everything at defaults except the kind itself.
			initializeData();
			fromPcdmisCommand(cmd);
		}

		/// <summary>
		/// Copies every field, including failOnExist, so a clone holds the same values as its
		/// source.
		/// </summary>
		public FileIOCommand(FileIOCommand fileIO)
		{
			fileIOCommandType = fileIO.FileIOCommandType;
			filePointer = fileIO.FilePointer;
			destinationExpression = fileIO.DestinationExpression;
			text = fileIO.Text;
			bufferSize = fileIO.BufferSize;
			fileName = fileIO.FileName;
			fileName1 = fileIO.FileName1;
			fileName2 = fileIO.FileName2;
			dialogCaption = fileIO.DialogCaption;
			fileOpenMode = fileIO.FileOpenMode;
			fileCloseMode = fileIO.FileCloseMode;
			failOnExist = fileIO.FailOnExist;
		}
		#endregion Constructors

		#region Methods
		/// <summary>
		/// Leaves failOnExist alone; it keeps its field initializer or previous value.
		/// </summary>
		private void initializeData()
		{
			fileIOCommandType = FileIOCommandTypeEnum.OPEN;
			filePointer = String.Empty;
			destinationExpression = String.Empty;
			text = String.Empty;
			bufferSize = 1;
			fileName = String.Empty;
			fileName1 = String.Empty;
			fileName2 = String.Empty;
			dialogCaption = String.Empty;
			fileOpenMode = FileOpenModeEnum.READ;
			fileCloseMode = FileCloseModeEnum.KEEP;
		}

		public override bool fromPcdmisCommand(Command cmd)
		{
			// There is no check of cmd.Type: the kind comes from this toggle alone, cast straight
			// to the enum. It is stored before the branches run, so an unrecognised value stays in
			// fileIOCommandType even when the method returns false.
			fileIOCommandType = (FileIOCommandTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.FILE_COMMAND_TYPE, 0);

			// READ_CHARACTER reads a destination and a pointer but no text, while READLINE and
			// READ_UPTO also read SRC_EXPR into text.
			if (fileIOCommandType == FileIOCommandTypeEnum.READ_CHARACTER)
			{
				destinationExpression = cmd.GetText(ENUM_FIELD_TYPES.DEST_EXPR, 0);
				filePointer = cmd.GetText(ENUM_FIELD_TYPES.FILE_POINTER, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.READLINE)
			{
				destinationExpression = cmd.GetText(ENUM_FIELD_TYPES.DEST_EXPR, 0);
				text = cmd.GetText(ENUM_FIELD_TYPES.SRC_EXPR, 0);
				filePointer = cmd.GetText(ENUM_FIELD_TYPES.FILE_POINTER, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.READ_BLOCK)
			{
				destinationExpression = cmd.GetText(ENUM_FIELD_TYPES.DEST_EXPR, 0);
				filePointer = cmd.GetText(ENUM_FIELD_TYPES.FILE_POINTER, 0);
				// TryParse sets bufferSize to 0 when the text is not an integer: "64" gives 64,
				// but "64K" or an empty field gives 0. Its bool result is dropped.
				Int32.TryParse(cmd.GetText(ENUM_FIELD_TYPES.BUFFER_SIZE_TYPE, 0), out bufferSize);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.READ_UPTO)
			{
				destinationExpression = cmd.GetText(ENUM_FIELD_TYPES.DEST_EXPR, 0);
				text = cmd.GetText(ENUM_FIELD_TYPES.SRC_EXPR, 0);
				filePointer = cmd.GetText(ENUM_FIELD_TYPES.FILE_POINTER, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.WRITE_CHARACTER)
			{
				// The write kinds read only source text and the pointer, with no destination
				// expression.
				text = cmd.GetText(ENUM_FIELD_TYPES.SRC_EXPR, 0);
				filePointer = cmd.GetText(ENUM_FIELD_TYPES.FILE_POINTER, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.WRITELINE)
			{
				text = cmd.GetText(ENUM_FIELD_TYPES.SRC_EXPR, 0);
				filePointer = cmd.GetText(ENUM_FIELD_TYPES.FILE_POINTER, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.WRITE_BLOCK)
			{
				text = cmd.GetText(ENUM_FIELD_TYPES.SRC_EXPR, 0);
				filePointer = cmd.GetText(ENUM_FIELD_TYPES.FILE_POINTER, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.REWIND)
			{
				// REWIND, SAVE_POSITION and RECALL_POSITION each need only the file pointer.
				filePointer = cmd.GetText(ENUM_FIELD_TYPES.FILE_POINTER, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.SAVE_POSITION)
			{
				filePointer = cmd.GetText(ENUM_FIELD_TYPES.FILE_POINTER, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.RECALL_POSITION)
			{
				filePointer = cmd.GetText(ENUM_FIELD_TYPES.FILE_POINTER, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.OPEN)
			{
				filePointer = cmd.GetText(ENUM_FIELD_TYPES.FILE_POINTER, 0);
				// File names use index 1 (and index 2 for the second name of COPY and MOVE),
				// whereas the other fields use index 0.
				fileName = cmd.GetText(ENUM_FIELD_TYPES.FILE_NAME, 1);
				// The read/write toggle is cast directly to FileOpenModeEnum and toPcdmisCommand
				// casts it back, so the mode round-trips as its number.
				fileOpenMode = (FileOpenModeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.READ_WRITE, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.CLOSE)
			{
				filePointer = cmd.GetText(ENUM_FIELD_TYPES.FILE_POINTER, 0);
				fileCloseMode = (FileCloseModeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.DELETE_TYPE, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.COPY)
			{
				fileName1 = cmd.GetText(ENUM_FIELD_TYPES.FILE_NAME, 1);
				fileName2 = cmd.GetText(ENUM_FIELD_TYPES.FILE_NAME, 2);
				// FAIL_ON_EXIST is read only here, so failOnExist reflects a command only when its
				// kind is COPY.
				failOnExist = (FailOnExistEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.FAIL_ON_EXIST, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.MOVE)
			{
				fileName1 = cmd.GetText(ENUM_FIELD_TYPES.FILE_NAME, 1);
				fileName2 = cmd.GetText(ENUM_FIELD_TYPES.FILE_NAME, 2);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.DELETE)
			{
				fileName = cmd.GetText(ENUM_FIELD_TYPES.FILE_NAME, 1);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.EXISTS)
			{
				fileName = cmd.GetText(ENUM_FIELD_TYPES.FILE_NAME, 1);
				destinationExpression = cmd.GetText(ENUM_FIELD_TYPES.DEST_EXPR, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.DIALOG)
			{
				// The caption is read from SRC_EXPR, so for DIALOG the text field is left
				// untouched and the caption lives in dialogCaption.
				dialogCaption = cmd.GetText(ENUM_FIELD_TYPES.SRC_EXPR, 0);
				destinationExpression = cmd.GetText(ENUM_FIELD_TYPES.DEST_EXPR, 0);
			}
			else
			{
				// Any kind without a branch returns false with all other fields unchanged.
				return false;
			}

			return true;
		}

		public override bool toPcdmisCommand(ref Command cmd)
		{
			// Unlike reading, writing does not cast fileIOCommandType to set the kind; each branch
			// writes its own fixed number to FILE_COMMAND_TYPE. A new kind therefore needs both a
			// read branch and a write branch with its number.
			if (fileIOCommandType == FileIOCommandTypeEnum.READ_CHARACTER)
			{
				cmd.PutText(destinationExpression, ENUM_FIELD_TYPES.DEST_EXPR, 0);
				cmd.PutText(FilePointer, ENUM_FIELD_TYPES.FILE_POINTER, 0);
				cmd.SetToggleString(6, ENUM_FIELD_TYPES.FILE_COMMAND_TYPE, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.READLINE)
			{
				cmd.PutText(destinationExpression, ENUM_FIELD_TYPES.DEST_EXPR, 0);
				cmd.PutText(text, ENUM_FIELD_TYPES.SRC_EXPR, 0);
				cmd.PutText(FilePointer, ENUM_FIELD_TYPES.FILE_POINTER, 0);
				cmd.SetToggleString(4, ENUM_FIELD_TYPES.FILE_COMMAND_TYPE, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.READ_BLOCK)
			{
				cmd.PutText(destinationExpression, ENUM_FIELD_TYPES.DEST_EXPR, 0);
				cmd.PutText(FilePointer, ENUM_FIELD_TYPES.FILE_POINTER, 0);
				cmd.SetToggleString(8, ENUM_FIELD_TYPES.FILE_COMMAND_TYPE, 0);
				// The buffer size goes out as decimal text through ToString, matching the TryParse
				// on the read side, so 64 writes "64".
				cmd.PutText(BufferSize.ToString(), ENUM_FIELD_TYPES.BUFFER_SIZE_TYPE, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.READ_UPTO)
			{
				cmd.PutText(destinationExpression, ENUM_FIELD_TYPES.DEST_EXPR, 0);
				cmd.PutText(text, ENUM_FIELD_TYPES.SRC_EXPR, 0);
				cmd.PutText(FilePointer, ENUM_FIELD_TYPES.FILE_POINTER, 0);
				cmd.SetToggleString(17, ENUM_FIELD_TYPES.FILE_COMMAND_TYPE, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.WRITE_CHARACTER)
			{
				cmd.PutText(text, ENUM_FIELD_TYPES.SRC_EXPR, 0);
				cmd.PutText(FilePointer, ENUM_FIELD_TYPES.FILE_POINTER, 0);
				cmd.SetToggleString(5, ENUM_FIELD_TYPES.FILE_COMMAND_TYPE, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.WRITELINE)
			{
				cmd.PutText(text, ENUM_FIELD_TYPES.SRC_EXPR, 0);
				cmd.PutText(FilePointer, ENUM_FIELD_TYPES.FILE_POINTER, 0);
				cmd.SetToggleString(3, ENUM_FIELD_TYPES.FILE_COMMAND_TYPE, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.WRITE_BLOCK)
			{
				cmd.PutText(text, ENUM_FIELD_TYPES.SRC_EXPR, 0);
				cmd.PutText(FilePointer, ENUM_FIELD_TYPES.FILE_POINTER, 0);
				cmd.SetToggleString(7, ENUM_FIELD_TYPES.FILE_COMMAND_TYPE, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.REWIND)
			{
				cmd.PutText(FilePointer, ENUM_FIELD_TYPES.FILE_POINTER, 0);
				cmd.SetToggleString(9, ENUM_FIELD_TYPES.FILE_COMMAND_TYPE, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.SAVE_POSITION)
			{
				// This branch and several later ones use the filePointer field directly, while the
				// earlier ones use the FilePointer property; both give the same value because the
				// property only returns the field.
				cmd.PutText(filePointer, ENUM_FIELD_TYPES.FILE_POINTER, 0);
				cmd.SetToggleString(10, ENUM_FIELD_TYPES.FILE_COMMAND_TYPE, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.RECALL_POSITION)
			{
				cmd.PutText(filePointer, ENUM_FIELD_TYPES.FILE_POINTER, 0);
				cmd.SetToggleString(11, ENUM_FIELD_TYPES.FILE_COMMAND_TYPE, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.OPEN)
			{
				cmd.PutText(filePointer, ENUM_FIELD_TYPES.FILE_POINTER, 0);
				cmd.PutText(fileName, ENUM_FIELD_TYPES.FILE_NAME, 1);
				// The open mode enum is written by its integer value into READ_WRITE.
				cmd.SetToggleString((int)fileOpenMode, ENUM_FIELD_TYPES.READ_WRITE, 0);
				cmd.SetToggleString(1, ENUM_FIELD_TYPES.FILE_COMMAND_TYPE, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.CLOSE)
			{
				cmd.PutText(filePointer, ENUM_FIELD_TYPES.FILE_POINTER, 0);
				cmd.SetToggleString(2, ENUM_FIELD_TYPES.FILE_COMMAND_TYPE, 0);
				// The close mode is written as its integer value into DELETE_TYPE, the same field
				// read back in fromPcdmisCommand.
				cmd.SetToggleString((int)fileCloseMode, ENUM_FIELD_TYPES.DELETE_TYPE, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.COPY)
			{
				cmd.PutText(fileName1, ENUM_FIELD_TYPES.FILE_NAME, 1);
				cmd.PutText(fileName2, ENUM_FIELD_TYPES.FILE_NAME, 2);
				cmd.SetToggleString(12, ENUM_FIELD_TYPES.FILE_COMMAND_TYPE, 0);
				cmd.SetToggleString((int)FailOnExist, ENUM_FIELD_TYPES.FAIL_ON_EXIST, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.MOVE)
			{
				cmd.PutText(fileName1, ENUM_FIELD_TYPES.FILE_NAME, 1);
				cmd.PutText(fileName2, ENUM_FIELD_TYPES.FILE_NAME, 2);
				cmd.SetToggleString(13, ENUM_FIELD_TYPES.FILE_COMMAND_TYPE, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.DELETE)
			{
				cmd.PutText(FileName, ENUM_FIELD_TYPES.FILE_NAME, 1);
				cmd.SetToggleString(14, ENUM_FIELD_TYPES.FILE_COMMAND_TYPE, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.EXISTS)
			{
				cmd.PutText(FileName, ENUM_FIELD_TYPES.FILE_NAME, 1);
				cmd.PutText(DestinationExpression, ENUM_FIELD_TYPES.DEST_EXPR, 0);
				cmd.SetToggleString(15, ENUM_FIELD_TYPES.FILE_COMMAND_TYPE, 0);
			}
			else if (fileIOCommandType == FileIOCommandTypeEnum.DIALOG)
			{
				// The caption goes into SRC_EXPR, the field that the other kinds fill from text.
				cmd.PutText(DialogCaption, ENUM_FIELD_TYPES.SRC_EXPR, 0);
				cmd.PutText(DestinationExpression, ENUM_FIELD_TYPES.DEST_EXPR, 0);
				cmd.SetToggleString(16, ENUM_FIELD_TYPES.FILE_COMMAND_TYPE, 0);
			}
			else
			{
				// An unknown kind writes nothing and returns false.
				return false;
			}

			return true;
		}

		public override Command CreateCommand(PartProgram partProgram)
		{
			// The new command is filled from the current fields, so fileIOCommandType decides
			// which fields are written. The result of toPcdmisCommand is not checked, so an
			// unknown kind yields a command added with no fields written.
			Command newCommand = partProgram.Commands.Add(OBTYPE.FILE_IO_OBJECT, true);
			toPcdmisCommand(ref newCommand);

			return newCommand;
		}

		public override object Clone()
		{
			return new FileIOCommand(this);
		}

		public override Int32 CompareTo(Object obj)
		{
			if (obj is FileIOCommand)
			{
				FileIOCommand compare = obj as FileIOCommand;

				// Different kinds always give -1; otherwise only the fields the kind uses are
				// compared, so two OPEN commands differing only in text compare as 0.
				if (fileIOCommandType != compare.fileIOCommandType)
				{
					return -1;
				}
				else if (fileIOCommandType == FileIOCommandTypeEnum.READ_CHARACTER)
				{
					// File pointers, destination expressions, file names and dialog captions
					// compare case-insensitively, so "F1" matches "f1".
					if (String.Compare(destinationExpression, compare.DestinationExpression, true) == 0 &&
						String.Compare(filePointer, compare.FilePointer, true) == 0)
					{
						return 0;
					}
				}
				else if (fileIOCommandType == FileIOCommandTypeEnum.READLINE)
				{
					// Text compares case-sensitively under the current culture, so a source of
					// "Abc" does not match "abc".
					if (String.Compare(destinationExpression, compare.DestinationExpression, true) == 0 &&
						String.Compare(filePointer, compare.FilePointer, true) == 0 &&
						String.Compare(text, compare.Text) == 0)
					{
						return 0;
					}
				}
				else if (fileIOCommandType == FileIOCommandTypeEnum.READ_BLOCK)
				{
					if (String.Compare(destinationExpression, compare.DestinationExpression, true) == 0 &&
						String.Compare(filePointer, compare.FilePointer, true) == 0 &&
						bufferSize == compare.BufferSize)
					{
						return 0;
					}
				}
				else if (fileIOCommandType == FileIOCommandTypeEnum.READ_UPTO)
				{
					if (String.Compare(destinationExpression, compare.DestinationExpression, true) == 0 &&
						String.Compare(filePointer, compare.FilePointer, true) == 0 &&
						String.Compare(text, compare.Text) == 0)
					{
						return 0;
					}
				}
				else if (fileIOCommandType == FileIOCommandTypeEnum.WRITE_CHARACTER)
				{
					if (String.Compare(filePointer, compare.FilePointer, true) == 0 &&
						String.Compare(text, compare.Text) == 0)
					{
						return 0;
					}
				}
				else if (fileIOCommandType == FileIOCommandTypeEnum.WRITELINE)
				{
					if (String.Compare(filePointer, compare.FilePointer, true) == 0 &&
						String.Compare(text, compare.Text) == 0)
					{
						return 0;
					}
				}
				else if (fileIOCommandType == FileIOCommandTypeEnum.WRITE_BLOCK)
				{
					if (String.Compare(filePointer, compare.FilePointer, true) == 0 &&
						String.Compare(text, compare.Text) == 0)
					{
						return 0;
					}
				}
				else if (fileIOCommandType == FileIOCommandTypeEnum.REWIND)
				{
					if (String.Compare(filePointer, compare.FilePointer, true) == 0)
					{
						return 0;
					}
				}
				else if (fileIOCommandType == FileIOCommandTypeEnum.SAVE_POSITION)
				{
					if (String.Compare(filePointer, compare.FilePointer, true) == 0)
					{
						return 0;
					}
				}
				else if (fileIOCommandType == FileIOCommandTypeEnum.RECALL_POSITION)
				{
					if (String.Compare(filePointer, compare.FilePointer, true) == 0)
					{
						return 0;
					}
				}
				else if (fileIOCommandType == FileIOCommandTypeEnum.OPEN)
				{
					// The open mode must match exactly, while names and pointers ignore case, so
					// OPEN of "DATA.TXT" and "data.txt" with the same pointer and mode compare as
					// 0.
					if (String.Compare(filePointer, compare.FilePointer, true) == 0 &&
						String.Compare(fileName, compare.fileName, true) == 0 &&
						fileOpenMode == compare.fileOpenMode)
					{
						return 0;
					}
				}
				else if (fileIOCommandType == FileIOCommandTypeEnum.CLOSE)
				{
					if (String.Compare(filePointer, compare.FilePointer, true) == 0 &&
						fileCloseMode == compare.FileCloseMode)
					{
						return 0;
					}
				}
				else if (fileIOCommandType == FileIOCommandTypeEnum.COPY)
				{
					// failOnExist is part of COPY equality but not of MOVE's, matching the fields
					// each kind reads.
					if (String.Compare(fileName1, compare.FileName1, true) == 0 &&
						String.Compare(fileName2, compare.FileName2, true) == 0 &&
						failOnExist == compare.FailOnExist)
					{
						return 0;
					}
				}
				else if (fileIOCommandType == FileIOCommandTypeEnum.MOVE)
				{
					if (String.Compare(fileName1, compare.FileName1, true) == 0 &&
						String.Compare(fileName2, compare.FileName2, true) == 0)
					{
						return 0;
					}
				}
				else if (fileIOCommandType == FileIOCommandTypeEnum.DELETE)
				{
					if (String.Compare(fileName, compare.FileName, true) == 0)
					{
						return 0;
					}
				}
				else if (fileIOCommandType == FileIOCommandTypeEnum.EXISTS)
				{
					if (String.Compare(destinationExpression, compare.DestinationExpression, true) == 0 &&
						String.Compare(fileName, compare.FileName, true) == 0)
					{
						return 0;
					}
				}
				else if (fileIOCommandType == FileIOCommandTypeEnum.DIALOG)
				{
					if (String.Compare(destinationExpression, compare.DestinationExpression, true) == 0 &&
						String.Compare(dialogCaption, compare.DialogCaption, true) == 0)
					{
						return 0;
					}
				}
			}

			// Reached by any non-FileIOCommand, any kind with no branch, or any mismatch, so the
			// method never returns a positive value and cannot order commands.
			return -1;
		}
		#endregion Methods
	}
}
