using UserControls.BaseIf;

namespace UserControls.SignInIf
{
    /// <summary>
    /// Implements the Sign-In-ViewModel.
    /// </summary>
   internal class ViewModelSignIn : ViewModelBase, IViewModelSignIn
   {
      /// <summary>
      /// Starts empty rather than null, so the sign-in handler gets an empty string when nothing
      /// was typed.
      /// </summary>
      private string UserName_ = "";

      /// <summary>
      /// Starts empty rather than null for the same reason as the user name.
      /// </summary>
      private string Password_ = "";

      private string RegisterUrl_ = "";

      private bool ShowSignIn_;

      /// <summary>
      /// Unlike the other URL field, this one starts null until a caller sets it.
      /// </summary>
      private string forgotPwdUrl;

      /// <summary>
      /// Defines the delegation for the <see cref="OnSignIn"/>-event.
      /// </summary>
      /// <param name="userName">The user name: input string</param>
      /// <param name="passWord">The password input string</param>
      public delegate void SignIn(string userName, string passWord);

      /// <summary>
      /// Attaches a client to the <see cref="OnSignIn"/>-event.
      /// </summary>
      public event SignIn OnSignIn;

      /// <summary>
      /// Initializes a new instance of the ViewModelSignIn class.
      /// </summary>
      public ViewModelSignIn()
      {
         // The command parameter is ignored; the credentials come from the bound properties.
         this.RelayCommandSignIn = new ViewModelRelayCommand(o => this.RelayCommand_SignIn(o));
      }

      /// <summary>
      /// Gets the relay command sign in.
      /// </summary>
      /// <value>
      /// The relay command sign in.
      /// </value>
      public ViewModelRelayCommand RelayCommandSignIn { get; private set; }

      /// <summary>
      /// Gets or sets whether this <see cref="ViewSignIn"/>-View
      /// shows the responsible <see cref="ViewModelSignIn"/>-view model.
      /// </summary>
      /// <value>
      /// The show sign in.
      /// </value>
      public bool ShowSignIn
      {
         get
         {
            return this.ShowSignIn_;
         }

         set
         {
            // The value is stored and change notification is raised even when it is unchanged.
            this.ShowSignIn_ = value;
            this.NotifyChangedThis();
         }
      }

      /// <summary>
      /// Gets the input user name.
      /// </summary>
      /// <value>
      /// The <see cref="UserName"/>.
      /// </value>
      public string UserName
      {
         get
         {
            return this.UserName_;
         }

         set
         {
            this.UserName_ = value;
            this.NotifyChangedThis();
         }
      }

      /// <summary>
      /// Gets the input password.
      /// </summary>
      /// <value>
      /// The <see cref="Password"/>.
      /// </value>
      public string Password
      {
         get
         {
            return this.Password_;
         }

         set
         {
            this.Password_ = value;
            this.NotifyChangedThis();
         }
      }

      /// <summary>
      /// Gets the register URL.
      /// </summary>
      /// <value>
      /// The <see cref="RegisterUrl"/>.
      /// </value>
      public string RegisterUrl
      {
         get
         {
            return this.RegisterUrl_;
         }

         set
         {
            this.RegisterUrl_ = value;
            this.NotifyChangedThis();
         }
      }

      /// <summary>
      /// Raises change notification on every set, like the other bindable properties.
      /// </summary>
      public string ForgotPasswordUrl
      {
         get
         {
            return this.forgotPwdUrl;
         }

         set
         {
            this.forgotPwdUrl = value;
            this.NotifyChangedThis();
         }
      }

      /// <summary>
      /// Invokes if the client has clicked at the SignIn-button
      /// </summary>
      /// <param name="o">The object.</param>
      private void RelayCommand_SignIn(object o)
      {
         // With no subscriber the click does nothing; the current user name and password are
         // passed as they stand, possibly empty.
         this.OnSignIn?.Invoke(this.UserName, this.Password);
      }
   }
}
