/*
 * Sign-in view model: a read-only relay command that signs in, a flag that shows the sign-in, and
 * settable user name, password, register URL and forgotten-password URL strings.
 */
using UserControls.BaseIf;
using UserControls.SignInView;
using Cannoli.v5_0.Interfaces.ViewModels;

namespace UserControls.SignInIf
{
    internal interface IViewModelSignIn : IViewModelBase
    {
        ViewModelRelayCommand RelayCommandSignIn { get; }

        #region UserName
        bool ShowSignIn { get; set; }
        string UserName { get; set; }
        string Password { get; set; }
        string RegisterUrl { get; set; }
        string ForgotPasswordUrl { get; set; }

        #endregion
    }
}
