/*
 * Describes one button of the styled message box, with ready-made presets for Close, OK, Cancel,
 * Yes and No. Each preset is an expression-bodied static property, so every access returns a new
 * instance that a caller can change without affecting later ones.
 */
using Cannoli.Services.MessageBox.Types;
using Cannoli.Services.Properties;

namespace Cannoli.Services.MessageBox.Models
{
    public class CustomMessageBoxButton
    {
        /// <summary>
        /// None of the presets set this flag.
        /// </summary>
        public bool IsImportant { get; set; }

        public bool IsDefault { get; set; }

        public string Text { get; set; }

        /// <summary>
        /// Typed as object; each preset stores a DialogResults value here.
        /// </summary>
        public object Result { get; set; }

        public bool IsCancel { get; set; }

        /// <summary>
        /// Close is both the default and the cancel button.
        /// </summary>
        public static CustomMessageBoxButton Close => new CustomMessageBoxButton()
        {
            Text = Resources.MessageBoxButton_Close,
            IsDefault = true,
            Result = DialogResults.Close,
            IsCancel = true,
        };

        public static CustomMessageBoxButton OK => new CustomMessageBoxButton()
        {
            Text = Resources.MessageBoxButton_OK,
            IsDefault = true,
            Result = DialogResults.OK
        };

        public static CustomMessageBoxButton Cancel => new CustomMessageBoxButton()
        {
            Text = Resources.MessageBoxButton_Cancel,
            Result = DialogResults.Cancel,
            IsCancel = true,
        };

        public static CustomMessageBoxButton Yes => new CustomMessageBoxButton()
        {
            Text = Resources.MessageBoxButton_Yes,
            IsDefault = true,
            Result = DialogResults.Yes
        };

        public static CustomMessageBoxButton No => new CustomMessageBoxButton()
        {
            Text = Resources.MessageBoxButton_No,
            Result = DialogResults.No
        };
    }
}
