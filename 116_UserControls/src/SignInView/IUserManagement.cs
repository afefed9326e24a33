/*
 * Partial interface part that declares one sign-in validation returning bool.
 */
using UserControls.SignInIf;

namespace UserControls.SignInView
{
    public partial interface IUserManagement
    {
        bool ValidateSignIn();
    }
}
