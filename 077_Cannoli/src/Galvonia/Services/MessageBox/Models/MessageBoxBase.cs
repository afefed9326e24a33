/*
 * Defines the contract for a message box service: two notification delegates and generic Show
 * methods whose T is the result type the caller wants back. Most dialog kinds come as a pair, one
 * overload without and one with a CustomMessageBoxButton collection. ShowCustom additionally takes
 * a CannoliIcon. MessageBoxService implements the contract, invoking PreviewShowMessageBox before
 * each dialog and MessageBoxClosed after it closes.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using Cannoli.Icon;
using Cannoli.Services.MessageBox.Types;

namespace Cannoli.Services.MessageBox.Models
{
    public abstract class MessageBoxBase
    {
        /// <summary>
        /// These are public fields rather than events, so any holder of the object can invoke or
        /// replace them. They start as empty delegates, so they can be invoked without subscribers
        /// and without a null check.
        /// </summary>
        public EventHandler PreviewShowMessageBox = delegate { };
        public EventHandler MessageBoxClosed = delegate { };

        /// <summary>
        /// The overload without buttons leaves the button set to the implementation; the one with
        /// buttons takes the caller's list.
        /// </summary>
        public abstract T ShowError<T>(string i_Message, string i_Caption = null, Window i_Owner = null);
        public abstract T ShowError<T>(string i_Message, string i_Caption = null, IEnumerable<CustomMessageBoxButton> i_Buttons = null, Window i_Owner = null);

        public abstract T ShowInformation<T>(string i_Message, string i_Caption = null, Window i_Owner = null);
        public abstract T ShowInformation<T>(string i_Message, string i_Caption = null, IEnumerable<CustomMessageBoxButton> i_Buttons = null, Window i_Owner = null);
        public abstract T ShowWarning<T>(string i_Message, string i_Caption = null, Window i_Owner = null);
        public abstract T ShowWarning<T>(string i_Message, string i_Caption = null, IEnumerable<CustomMessageBoxButton> i_Buttons = null, Window i_Owner = null);
        /// <summary>
        /// The question dialogs also take an icon, which defaults to Question for YesNo and
        /// YesNoCancel and to Information for OkCancel.
        /// </summary>
        public abstract T ShowYesNo<T>(string i_Message, string i_Caption = null, DialogIcons i_Icon = DialogIcons.Question, Window i_Owner = null);
        public abstract T ShowYesNo<T>(string i_Message, string i_Caption = null, DialogIcons i_Icons = DialogIcons.Question, IEnumerable<CustomMessageBoxButton> i_Buttons = null, Window i_Owner = null);
        public abstract T ShowYesNoCancel<T>(string i_Message, string i_Caption = null, DialogIcons i_Icon = DialogIcons.Question, Window i_Owner = null);
        public abstract T ShowYesNoCancel<T>(string i_Message, string i_Caption = null, DialogIcons i_Icons = DialogIcons.Question, IEnumerable<CustomMessageBoxButton> i_Buttons = null, Window i_Owner = null);
        public abstract T ShowOkCancel<T>(string i_Message, string i_Caption = null, DialogIcons i_Icon = DialogIcons.Information, Window i_Owner = null);
        public abstract T ShowOkCancel<T>(string i_Message, string i_Caption = null, DialogIcons i_Icon = DialogIcons.Information, IEnumerable<CustomMessageBoxButton> i_Buttons = null, Window i_Owner = null);
        public abstract T ShowCustom<T>(string i_Message, string i_Caption = null, IEnumerable<CustomMessageBoxButton> i_Buttons = null, CannoliIcon i_Icon = null, Window i_Owner = null);
    }
}
