/*
 * View model for the sign-in form. It wraps a ViewModelSignIn and remembers credentials under
 * HKEY_CURRENT_USER in a subkey named by KeyIdentifier. Each value is encrypted with DPAPI for the
 * current user and then Base64-encoded. A sign-in first sends (userName, password) to mediator
 * colleagues and then saves both values. Setting KeyIdentifier reads them back. Loaded registers
 * the input channels, and setting Password raises SetTextOfPasswordBox so the view's PasswordBox
 * follows.
 */
using System;
using Microsoft.Win32;
using System.Windows;
using System.Windows.Controls;
using System.Security.Cryptography;
using System.Text;
using UserControls.Services;
using UserControls.SignInIf;
using UserControls.BaseIf;
using UserControls.BaseView;

namespace UserControls.SignInView
{
    public partial interface IUserManagement  {
        string UserName { get; }
        bool IsUserNameChanged();
    }
    public sealed class SignInViewControlViewModel : ViewModelControlBase, IUserManagement
    {
        // RULES OF USER MANAGEMENT IN SIGN IN:
        //
        // when a user signs in, user and password are saved
        // when the key identifier is set, the last user username and password are recovered

        private string formerUserName = null;
        /// <summary>
        /// This is the subkey path under HKEY_CURRENT_USER. It is empty at run time until
        /// KeyIdentifier is set, and stays null in design mode. Writing this field directly skips
        /// the registry read done by the KeyIdentifier setter.
        /// </summary>
        internal String KeyIdentifier_;

        // RememberMe Register keys:
        private const string RegistryNameUser = "sv1";
        /// <summary>
        /// These are the value names inside the subkey, and each sign-in writes both.
        /// </summary>
        private const string RegistryNamePass = "sv2";

        private readonly ViewModelSignIn ViewModelSignIn;

        protected override string ViewModelMediatorId => "SignInViewControlViewModel";

        //POSSIBLE INPUT NOTIFICATIONS
        public enum VMMChannel
        {
            /// <summary>
            /// This is the only outgoing channel, and its payload is a (string userName, string
            /// password) tuple.
            /// </summary>
            OUT_SignIn,
            IN_ClearUserAndPassword,
            IN_ShowSignIn,
            IN_HideSignIn,
            IN_SetRegisterUrl,
            IN_SetForgotPasswordUrl,
        };

        public SignInViewControlViewModel()
        {
            // Design mode uses sample data only: there is no OnSignIn subscription, and
            // KeyIdentifier_ stays null.
            if (IsInDesignMode)
            {
                ViewModelSignIn = new ViewModelSignIn
                {
                    UserName = "SampleDesignTimeUser",
                    Password = "Internal",
                    RegisterUrl = "https://login.example/register/start",
                    ShowSignIn = true
                };
                ViewModel = ViewModelSignIn;
                return;
            }

            ViewModelSignIn = new ViewModelSignIn();
            ViewModelSignIn.OnSignIn += ViewModelSignIn_OnSignIn;
            ViewModel = ViewModelSignIn;

            KeyIdentifier_ = string.Empty;
        }

        protected override void Loaded()
        {
            // Channels are added on Loaded, not in the constructor, and Register is called only
            // after all of them are added. The URL channels store the payload's ToString() result.
            ViewModelMediator.Content.AddChannel(VMMChannel.IN_ClearUserAndPassword.ToString(), ClearUserAndPassword);
            ViewModelMediator.Content.AddChannel(VMMChannel.IN_ShowSignIn.ToString(), o => ViewModelSignIn.ShowSignIn = true);
            ViewModelMediator.Content.AddChannel(VMMChannel.IN_HideSignIn.ToString(), o => ViewModelSignIn.ShowSignIn = false);
            ViewModelMediator.Content.AddChannel(VMMChannel.IN_SetRegisterUrl.ToString(), o => ViewModelSignIn.RegisterUrl = o.ToString());
            ViewModelMediator.Content.AddChannel(VMMChannel.IN_SetForgotPasswordUrl.ToString(), o => ViewModelSignIn.ForgotPasswordUrl = o.ToString());
            
            ViewModelMediator.Register();

        }
        
        protected override void UnLoaded()
        {
            // void
        }

        /// <summary>
        /// formerUserName starts as null and is set only when a stored user name is recovered.
        /// Until then, this returns true for any non-null UserName.
        /// </summary>
        public bool IsUserNameChanged()
        {
            return formerUserName != UserName;
        }

        public string UserName
        {
            get { return ViewModelSignIn.UserName; }
            internal set { ViewModelSignIn.UserName = value; }
        }
        internal string Password
        {
            get { return ViewModelSignIn.Password; }
            // Besides updating the inner model, the setter raises SetTextOfPasswordBox so the view
            // copies the new text into its PasswordBox.
            set { ViewModelSignIn.Password = value; SetTextOfPasswordBox?.Invoke(this, value); }
        }


        internal string RegisterUrl
        {
            get { return ViewModelSignIn.RegisterUrl; }
            set { ViewModelSignIn.RegisterUrl = value; }
        }

        public String KeyIdentifier
        {
            get { return KeyIdentifier_; }
            set {

                KeyIdentifier_ = value;
                // CreateSubKey opens the subkey or creates it, so setting an identifier with
                // nothing stored still creates an empty key. Missing or non-string values are
                // skipped and leave the fields unchanged. A value that is not valid Base64, or
                // cannot be unprotected for this Windows user, throws out of this setter.
                RegistryKey sfxkey = Registry.CurrentUser.CreateSubKey(value);

                //Recover user
                if (sfxkey.GetValue(SignInViewControlViewModel.RegistryNameUser) is string strUserName)
                {
                    var ooo = Encoding.Unicode.GetString(
                        ProtectedData.Unprotect(Convert.FromBase64String(strUserName),
                            null,
                            DataProtectionScope.CurrentUser));
                    this.UserName = ooo;

                    // The name is recorded right after it is restored, so IsUserNameChanged
                    // compares against the stored name.
                    formerUserName = this.UserName;
                }
                //Recover password
                if (sfxkey.GetValue(SignInViewControlViewModel.RegistryNamePass) is string strUserPass)
                {
                    // Assigning through the Password property also refreshes the view's
                    // PasswordBox.
                    this.Password = Encoding.Unicode.GetString(
                        ProtectedData.Unprotect(Convert.FromBase64String(strUserPass),
                            null,
                            DataProtectionScope.CurrentUser));
                }
            }
        }
        internal void ViewModelSignIn_OnSignIn(string userName, string password)
        {
            // Colleagues are notified before anything is written, so they receive the credentials
            // even if saving to the registry then fails.
            ViewModelMediatorService.Current.NotifyColleagues(ViewModelMediator.Content.MediatorId, VMMChannel.OUT_SignIn.ToString(), (userName, password));

            //Encrypted - save
            RegistryKey sfxkey = Registry.CurrentUser.CreateSubKey(KeyIdentifier);

            // The value is encoded as UTF-16 bytes, protected with no extra entropy, and
            // Base64-encoded so it is stored as a string. That matches the `is string` checks in
            // the KeyIdentifier setter.
            var strUserName = Convert.ToBase64String(
                ProtectedData.Protect(Encoding.Unicode.GetBytes(userName), null, DataProtectionScope.CurrentUser));

            var strUserPass = Convert.ToBase64String(
                ProtectedData.Protect(Encoding.Unicode.GetBytes(password), null, DataProtectionScope.CurrentUser));

            sfxkey.SetValue(SignInViewControlViewModel.RegistryNameUser, strUserName);
            sfxkey.SetValue(SignInViewControlViewModel.RegistryNamePass, strUserPass);

        }

        public void PasswordChanged_UserInput(object sender, RoutedEventArgs routedEventArgs)
        {
            // This writes the inner model directly, bypassing the Password setter, so typing does
            // not raise SetTextOfPasswordBox back into the box.
            this.ViewModelSignIn.Password = (sender as PasswordBox).Password;
        }

        public bool ValidateSignIn()
        {
            // A whitespace-only user name or password counts as missing.
            return !string.IsNullOrWhiteSpace(UserName) && !string.IsNullOrWhiteSpace(Password);
        }
        internal void ClearUserAndPassword(object o)
        {
            // Only the in-memory values and the PasswordBox are cleared; the saved registry values
            // and formerUserName are untouched.
            this.UserName = String.Empty;
            this.Password = String.Empty;
        }

        protected override void SetData(object obj)
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// This is raised with the new text on every Password assignment, and the view subscribes
        /// in its constructor.
        /// </summary>
        internal event EventHandler<string> SetTextOfPasswordBox;
    }
}
