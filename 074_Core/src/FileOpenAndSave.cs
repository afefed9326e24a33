/*
 * Wraps the WPF open and save file dialogs. Each public call first overwrites the stored title,
 * name, extension and filter with a fixed preset, so values set beforehand are lost. It then
 * copies them into a new dialog, shows it, and copies the chosen full and short file names back
 * into the properties.
 */
using Microsoft.Win32;

namespace Core
{
	public class FileOpenAndSave
	{
		string title = "";
		string fileName = "";
		string safeFileName = "";
		string defaultExt = "";
		string filter = "";

		public string Title
		{
			get { return title; }
			set { title = value; }
		}

		public string FileName
		{
			get { return fileName; }
			set { fileName = value; }
		}

		public string SafeFileName
		{
			get { return safeFileName; }
			set { safeFileName = value; }
		}

		public string DefaultExt
		{
			get { return defaultExt; }
			set { defaultExt = value; }
		}

		public string Filter
		{
			get { return filter; }
			set { filter = value; }
		}

		public bool? Open()
		{
			OpenFileDialog dialog = new OpenFileDialog();
			setUpIPD();
			setUpDialog(dialog);
			bool? result = dialog.ShowDialog();

			// Runs whatever the result, so even a cancelled dialog rewrites FileName and
			// SafeFileName from what the dialog holds.
			followUpDialog(dialog);
			return result;
		}

		public bool? OpenXMLFile()
		{
			OpenFileDialog dialog = new OpenFileDialog();
			setUpXML();
			setUpDialog(dialog);
			bool? result = dialog.ShowDialog();
			followUpDialog(dialog);
			return result;
		}

		private void setUpDialog(FileDialog dialog)
		{
			dialog.Title = Title;
			dialog.FileName = FileName;
			dialog.DefaultExt = DefaultExt;
			dialog.Filter = Filter;
		}

		private void followUpDialog(FileDialog dialog)
		{
			FileName = dialog.FileName;
			SafeFileName = dialog.SafeFileName;
		}

		private void setUpIPD()
		{
			Title = "";
			FileName = "default";
			DefaultExt = ".ipd";
			Filter = "IPD files (.ipd)|*.ipd";
		}

		private void setUpXML()
		{
			Title = "Browse for MSExml file";
			FileName = "";
			DefaultExt = ".MSExml";
			Filter = "MSE XML files (.MSExml)|*.MSExml";
		}

		/// <summary>
		/// Uses the same .ipd preset as Open, but shows a save dialog instead.
		/// </summary>
		public bool? Save()
		{
			SaveFileDialog dialog = new SaveFileDialog();
			setUpIPD();
			setUpDialog(dialog);
			bool? result = dialog.ShowDialog();

			followUpDialog(dialog);
			return result;
		}
	}
}
