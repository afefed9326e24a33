/*
 * Static facade over one lazily created MessageBoxService that maps each dialog kind to a fixed
 * icon, caption rule and button choice. Every method forwards to the service: ShowMessage for
 * plain, error, information and warning boxes and for every overload taking custom buttons,
 * ShowQuestionWithButton for the Yes/No, Yes/No/Cancel and OK/Cancel presets, and ShowCustomDialog
 * for a CannoliIcon. Most kinds come both as a generic form returning a caller-chosen T and as a
 * DialogResults form. Error boxes also play the system exclamation sound.
 */
using System.Media;
using System.Windows;
using Cannoli.Icon;
using Cannoli.Services.MessageBox;
using Cannoli.Services.MessageBox.Models;
using Cannoli.Services.MessageBox.Types;
using Cannoli.Services.Properties;

namespace Cannoli.Services.Services {
    public static class MessageBox {

        private static MessageBoxService _service;
        /// <summary>
        /// Created on first access and reused afterwards, so no service exists until a dialog is
        /// first requested.
        /// </summary>
        private static MessageBoxService Service => _service ??= new MessageBoxService();

        /// <summary>
        /// Plain message: no icon, and the caption is passed as given, null included, with no
        /// default title.
        /// </summary>
        public static DialogResults Show(string i_Message, string i_Caption = null, Window i_Owner = null) {
            return Service.ShowMessage<DialogResults>(i_Message, i_Caption, DialogIcons.None, i_Owner);
        }

        /// <summary>
        /// The sound plays before the dialog is requested; a null caption is replaced by the
        /// localized error title from Resources.
        /// </summary>
        public static T ShowError<T>(string i_Message, string i_Caption = null, Window i_Owner = null) {
            SystemSounds.Exclamation.Play();
            return Service.ShowMessage<T>(i_Message, i_Caption ?? Resources.MessageBoxService_ShowError_Error, DialogIcons.Stop, i_Owner);
        }

        /// <summary>
        /// Same as the generic error overload but fixed to DialogResults; C# picks this one when no
        /// type argument is given.
        /// </summary>
        public static DialogResults ShowError(string i_Message, string i_Caption = null, Window i_Owner = null) {
            SystemSounds.Exclamation.Play();
            return Service.ShowMessage<DialogResults>(i_Message, i_Caption ?? Resources.MessageBoxService_ShowError_Error, DialogIcons.Stop, i_Owner);
        }

        /// <summary>
        /// The button set comes from the caller here; icon, sound and default caption match the
        /// other error overloads.
        /// </summary>
        public static T ShowError<T>(string i_Message, string i_Caption = null, System.Collections.Generic.IEnumerable<CustomMessageBoxButton> i_Buttons = null, Window i_Owner = null) {
            SystemSounds.Exclamation.Play();
            return Service.ShowMessage<T>(i_Message, i_Caption ?? Resources.MessageBoxService_ShowError_Error, DialogIcons.Stop, i_Buttons, i_Owner);
        }

        /// <summary>
        /// Information boxes replace a null caption with the localized information title and play
        /// no sound.
        /// </summary>
        public static T ShowInformation<T>(string i_Message, string i_Caption = null, Window i_Owner = null) {
            return Service.ShowMessage<T>(i_Message, i_Caption ?? Resources.MessageBoxService_ShowInformation_Information, DialogIcons.Information, i_Owner);
        }

        public static DialogResults ShowInformation(string i_Message, string i_Caption = null, Window i_Owner = null) {
            return Service.ShowMessage<DialogResults>(i_Message, i_Caption ?? Resources.MessageBoxService_ShowInformation_Information, DialogIcons.Information, i_Owner);
        }

        public static T ShowInformation<T>(string i_Message, string i_Caption = null, System.Collections.Generic.IEnumerable<CustomMessageBoxButton> i_Buttons = null, Window i_Owner = null) {
            return Service.ShowMessage<T>(i_Message, i_Caption ?? Resources.MessageBoxService_ShowInformation_Information, DialogIcons.Information, i_Buttons, i_Owner);
        }

        /// <summary>
        /// Unlike error and information boxes, warnings keep a null caption as null instead of
        /// supplying a default title.
        /// </summary>
        public static T ShowWarning<T>(string i_Message, string i_Caption = null, Window i_Owner = null) {
            return Service.ShowMessage<T>(i_Message, i_Caption, DialogIcons.Warning, i_Owner);
        }

        public static DialogResults ShowWarning(string i_Message, string i_Caption = null, Window i_Owner = null) {
            return Service.ShowMessage<DialogResults>(i_Message, i_Caption, DialogIcons.Warning, i_Owner);
        }

        public static T ShowWarning<T>(string i_Message, string i_Caption = null, System.Collections.Generic.IEnumerable<CustomMessageBoxButton> i_Buttons = null, Window i_Owner = null) {
            return Service.ShowMessage<T>(i_Message, i_Caption, DialogIcons.Warning, i_Buttons, i_Owner);
        }

        /// <summary>
        /// Presets call ShowQuestionWithButton with a fixed DialogButtons value; the icon defaults
        /// to Question but can be overridden.
        /// </summary>
        public static T ShowYesNo<T>(string i_Message, string i_Caption = null, DialogIcons i_Icon = DialogIcons.Question, Window i_Owner = null) {
            return Service.ShowQuestionWithButton<T>(i_Message, i_Caption, DialogButtons.YesNo, i_Icon, i_Owner);
        }

        public static DialogResults ShowYesNo(string i_Message, string i_Caption = null, DialogIcons i_Icon = DialogIcons.Question, Window i_Owner = null) {
            return Service.ShowQuestionWithButton<DialogResults>(i_Message, i_Caption, DialogButtons.YesNo, i_Icon, i_Owner);
        }

        /// <summary>
        /// No YesNo button set is passed here: this calls ShowMessage with the caller's buttons, so
        /// the dialog shows whatever i_Buttons holds; the Yes/No/Cancel and OK/Cancel button-list
        /// overloads work the same way.
        /// </summary>
        public static T ShowYesNo<T>(string i_Message, string i_Caption = null, DialogIcons i_Icons = DialogIcons.Question, System.Collections.Generic.IEnumerable<CustomMessageBoxButton> i_Buttons = null, Window i_Owner = null) {
            return Service.ShowMessage<T>(i_Message, i_Caption, i_Icons, i_Buttons, i_Owner);
        }

        public static T ShowYesNoCancel<T>(string i_Message, string i_Caption = null, DialogIcons i_Icon = DialogIcons.Question, Window i_Owner = null) {
            return Service.ShowQuestionWithButton<T>(i_Message, i_Caption, DialogButtons.YesNoCancel, i_Icon, i_Owner);
        }

        public static DialogResults ShowYesNoCancel(string i_Message, string i_Caption = null, DialogIcons i_Icon = DialogIcons.Question, Window i_Owner = null) {
            return Service.ShowQuestionWithButton<DialogResults>(i_Message, i_Caption, DialogButtons.YesNoCancel, i_Icon, i_Owner);
        }

        public static T ShowYesNoCancel<T>(string i_Message, string i_Caption = null, DialogIcons i_Icons = DialogIcons.Question, System.Collections.Generic.IEnumerable<CustomMessageBoxButton> i_Buttons = null, Window i_Owner = null) {
            return Service.ShowMessage<T>(i_Message, i_Caption, i_Icons, i_Buttons, i_Owner);
        }

        /// <summary>
        /// OK/Cancel defaults to the Information icon, unlike the Yes/No presets, which default to
        /// Question.
        /// </summary>
        public static T ShowOkCancel<T>(string i_Message, string i_Caption = null, DialogIcons i_Icon = DialogIcons.Information, Window i_Owner = null) {
            return Service.ShowQuestionWithButton<T>(i_Message, i_Caption, DialogButtons.OKCancel, i_Icon, i_Owner);
        }

        public static DialogResults ShowOkCancel(string i_Message, string i_Caption = null, DialogIcons i_Icon = DialogIcons.Information, Window i_Owner = null) {
            return Service.ShowQuestionWithButton<DialogResults>(i_Message, i_Caption, DialogButtons.OKCancel, i_Icon, i_Owner);
        }

        public static T ShowOkCancel<T>(string i_Message, string i_Caption = null, DialogIcons i_Icons = DialogIcons.Information, System.Collections.Generic.IEnumerable<CustomMessageBoxButton> i_Buttons = null, Window i_Owner = null) {
            return Service.ShowMessage<T>(i_Message, i_Caption, i_Icons, i_Buttons, i_Owner);
        }

        /// <summary>
        /// The only entry point that takes a CannoliIcon instead of a DialogIcons value; caption,
        /// buttons and icon go to ShowCustomDialog unchanged, nulls included.
        /// </summary>
        public static T ShowCustom<T>(string i_Message, string i_Caption = null, System.Collections.Generic.IEnumerable<CustomMessageBoxButton> i_Buttons = null, CannoliIcon i_Icon = null, Window i_Owner = null) {
            return Service.ShowCustomDialog<T>(i_Message, i_Caption, i_Buttons, i_Icon, i_Owner);
        }
    }
}
