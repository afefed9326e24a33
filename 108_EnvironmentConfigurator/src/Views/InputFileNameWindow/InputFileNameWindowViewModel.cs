/*
 * Backs the file-name dialog with the typed name, a localized label and a close command that
 * closes every open InputFileNameWindow. It also keeps an upper-cased list of existing names.
 * InputFileNameValidationRule compares the trimmed, upper-cased input against that list, so
 * duplicates are rejected regardless of case. Callers fill the list through setExistingFileList
 * before the name is validated.
 */
using System;
using System.Windows;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using EnvironmentConfigurator.Core;
using EnvironmentConfigurator.Services;
using Cannoli.v5_0.Base.Views;
using Cannoli.v5_0;
using Cannoli.v5_0.Commands;
using Cannoli.v5_0.Interfaces.Commands;

namespace EnvironmentConfigurator.Views.InputFileNameWindow;

public class InputFileNameWindowViewModel : ViewModelBase
{
    #region properties

    /// <summary>
    /// Gets or sets the file name
    /// </summary>
    public string FileName
    {
        get => Get<string>();
        set => Set(value);
    }

    public string FileNameText
    {
        get => Get<string>();
        set => Set(value);
    }

    /// <summary>
    /// Gets or sets the close command
    /// </summary>
    public IRelayCommand CloseCommand { get; set; } = new RelayCommand(() => WindowService.CloseWindow(typeof(InputFileNameWindow)));

    /// <summary>
    /// Entries are stored upper-cased so the validation rule can match them with a plain Contains.
    /// </summary>
    public List<string> ExistingFileNames { get; set; }
    #endregion

    #region constructors

    /// <summary>
    /// Instantiate a new instance
    /// </summary>
    public InputFileNameWindowViewModel()
    {
        // An unknown resource key returns null, and null + ": " leaves just ": ".
        FileNameText = (string)LanguageManager.Instance["EnvironmentFile"] + ": ";
        // Starts out empty rather than null, so the validation rule can call Contains before any
        // list is supplied.
        ExistingFileNames = new List<string>();
    }

    #endregion

    #region public methods

    public override void Load()
    {
    }

    /// <summary>
    /// Overrideable unload
    /// </summary>
    public override void UnLoad()
    {
    }

    /// <summary>
    /// Null or empty input changes nothing. Entries are appended, not replaced, and "Lab.xml" is
    /// stored as "LAB.XML" using the current culture's upper-casing.
    /// </summary>
    public void setExistingFileList(ObservableCollection<string> existingFileList)
    {
        if (existingFileList != null && existingFileList.Count > 0)
        {
            foreach (string filename in existingFileList)
            {
                this.ExistingFileNames.Add(filename.ToUpper());
            }
        }
    }
    #endregion
}
