/*
 * Validates the prefix, suffix and index text of a prefix/suffix naming window and decides which
 * error or preview element is visible. checkValidations calls isErrorCondition, which runs the
 * index checks, then the prefix check, then the rename checks. It shows the matching error through
 * Visibility-valued properties and returns true if any check failed. Each visibility setter raises
 * a change notification, so the view updates as each flag is written. The native container and
 * view model use the same disposal order as the other windows.
 */
using System;
using PcDmisShared;
using Presentation;
using Cannoli;
using System.Windows;

namespace PcDmisViewModels
{
    public sealed partial class PrefixSuffixNativeContainer : IDisposable
    {
        private unsafe IPrefixSuffixPresentationLogic* nativePointer;
        private volatile bool isDisposed;

        public unsafe PrefixSuffixNativeContainer(IPrefixSuffixPresentationLogic* inNativePointer)
        {
            this.nativePointer = inNativePointer;
            this.isDisposed = false;
        }
        ~PrefixSuffixNativeContainer()
        {
            this.Dispose(false);
        }
        private void autoDispose()
        {
            if (!this.isDisposed)
            {
                this.isDisposed = true;
                // Either destroy path ends in manualDestroy, but only the managed one passes
                // through this flag.
                this.manualDestroy();
            }
        }
        
        public unsafe IPrefixSuffixPresentationLogic* op_MemberSelection()
        {
            if (this.IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
            return this.nativePointer;
        }
        
        public unsafe bool IsDisposed()
        {
            return isDisposed || nativePointer == null;
        }
        public void TryNotDisposed()
        {
            if (this.IsDisposed())
            {
                throw new ObjectDisposedException("NativeDisposableContainer<T>");
            }
        }
        /// <summary>
        /// Returns the stored pointer as is, even after disposal; only op_MemberSelection and
        /// TryNotDisposed enforce the disposed rule.
        /// </summary>
        public unsafe IPrefixSuffixPresentationLogic* GetNativePointer()
        {
            return nativePointer;
        }
        
        protected void Dispose(bool disposing)
        {
            if (disposing)
            {
                this.autoDispose();
                return;
            }
            this.manualDestroy();
        }
        #region IDisposable
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
        #endregion
    }
    public partial class PrefixSuffixWindowViewModel : ViewModelBase, IPcDmisViewModelWithHook, IDisposable
    {
        private readonly PrefixSuffixNativeContainer nativeLayer;
        private readonly NativePropertyChangedContainer propertyChangedRegister;
        private Action closeWindow;
        public virtual Action CloseWindow
        {
            get
            {
                return this.closeWindow;
            }
            set
            {
                this.closeWindow = value;
            }
        }
        
        public virtual unsafe PcDmisPresentationLayerBase* getPresentationBase()
        {
            return (PcDmisPresentationLayerBase*)this.nativeLayer.GetNativePointer();
        }

        public virtual IntPtr hwndSourceHook(int msg, IntPtr wParam, IntPtr lParam)
        {
            IntPtr result = new IntPtr(0);
            GC.KeepAlive(this);
            return result;
        }
        
        public virtual PcDmisShared.Commands.RelayCommand OkCommand
        {
            get
            {
                return this.okCommand;
            }
        }
       
        public virtual PcDmisShared.Commands.RelayCommand CancelCommand
        {
            get
            {
                return this.cancelCommand;
            }
        }
        
        /// <summary>
        /// Prefix, Suffix and Index have getters only; isErrorCondition reads them, and its prefix
        /// check also reads the prefix field directly, which holds the same value.
        /// </summary>
        public string Prefix
        {
            get
            {
                return this.prefix;
            }
        }
        
        public string Suffix
        {
            get
            {
                return this.suffix;
            }
        }
        
        public string Index
        {
            get
            {
                return this.index;
            }
        }
        
        /// <summary>
        /// Holds a boxed Visibility value; the setter raises a change notification on every write,
        /// even when the value does not change.
        /// </summary>
        public Enum ErrorVisiblity
        {
            get
            {
                return this.errorVisible;
            }
            set
            {
                this.errorVisible = value;
                base.RaisePropertyChanged("ErrorVisiblity");
            }
        }
        
        public Enum PreviewVisiblity
        {
            get
            {
                return this.previewVisible;
            }
            set
            {
                this.previewVisible = value;
                base.RaisePropertyChanged("PreviewVisiblity");
            }
        }

        public Enum IndexErrorVisiblity
        {
            get
            {
                return this.indexErrorVisible;
            }
            set
            {
                this.indexErrorVisible = value;
                base.RaisePropertyChanged("IndexErrorVisiblity");
            }
        }

        public Enum NumberErrorVisiblity
        {
            get
            {
                return this.numberErrorVisible;
            }
            set
            {
                this.numberErrorVisible = value;
                base.RaisePropertyChanged("NumberErrorVisiblity");
            }
        }

        public Enum DuplicateErrorVisiblity
        {
            get
            {
                return this.duplicateErrorVisible;
            }
            set
            {
                this.duplicateErrorVisible = value;
                base.RaisePropertyChanged("DuplicateErrorVisiblity");
            }
        }
      
        public Enum IdErrorVisiblity
        {
            get
            {
                return this.idErrorVisible;
            }
            set
            {
                this.idErrorVisible = value;
                base.RaisePropertyChanged("IdErrorVisiblity");
            }
        }

        private bool isErrorCondition()
        {
            // result only ever moves from false to true, so one failing check is enough to report
            // an error, and a later passing check never clears it.
            bool result = false;
            int countofLenIndexPrefix;
            int countofLenIndexSufffix = 0;
            countofLenIndexPrefix = 0;
            if (IncludeIndex)
            {
                string patternIndex1;
                if (Prefix != null)
                {
                    string patternIndex0 = "{index}";
                    // The braces in {index} do not form a regex quantifier, so .NET matches them
                    // literally and counts each occurrence. The Prefix count lands in
                    // countofLenIndexSufffix and the Suffix count in countofLenIndexPrefix, but
                    // only their sum is used.
                    countofLenIndexSufffix = System.Text.RegularExpressions.Regex.Matches(Prefix, patternIndex0).Count;
                }
                if (Suffix != null)
                {
                    patternIndex1 = "{index}";
                    countofLenIndexPrefix = System.Text.RegularExpressions.Regex.Matches(Suffix, patternIndex1).Count;
                }
                // Example: Prefix "A{index}" and Suffix "{index}B" give 1 + 1 = 2, so the index
                // error shows; a single {index} across both, or none at all, collapses it.
                if (countofLenIndexPrefix + countofLenIndexSufffix > 1)
                {
                    result = true;
                    IndexErrorVisiblity = Visibility.Visible;
                    DuplicateErrorVisiblity = Visibility.Collapsed;
                }
                else
                {
                    IndexErrorVisiblity = Visibility.Collapsed;
                }
                // While IncludeIndex is set, a null or empty Index shows the number error.
                if (String.IsNullOrEmpty(Index))
                {
                    result = true;
                    NumberErrorVisiblity = Visibility.Visible;
                    DuplicateErrorVisiblity = Visibility.Collapsed;
                }
                else
                {
                    NumberErrorVisiblity = Visibility.Collapsed;
                }
            }
            if (IsPrefix && Prefix != null)
            {
                // The prefix fails when it starts with {index} or with a digit: "1A" and
                // "{index}A" fail, and "A1" passes. An empty or whitespace-only prefix passes
                // because IsNullOrWhiteSpace short-circuits before prefix[0] is read.
                if (!prefix.StartsWith("{index}") && (String.IsNullOrWhiteSpace(prefix) || !Char.IsDigit(prefix[0])))
                {
                    IdErrorVisiblity = Visibility.Collapsed;
                }
                else
                {
                    result = true;
                    IdErrorVisiblity = Visibility.Visible;
                    DuplicateErrorVisiblity = Visibility.Collapsed;
                }
            }
            else
            {
                // With IsPrefix false or no prefix, the id error is collapsed here; the rename
                // checks below can still show it again.
                IdErrorVisiblity = Visibility.Collapsed;
            }
            // The rename checks run after the prefix check, so they can turn IdErrorVisiblity back
            // on after the code above collapsed it.
            if (IsRename)
            {
                if (itemName == null)
                {
                    result = true;
                    IdErrorVisiblity = Visibility.Visible;
                    DuplicateErrorVisiblity = Visibility.Collapsed;
                }
                else if (String.IsNullOrWhiteSpace(itemName))
                {
                    result = true;
                    IdErrorVisiblity = Visibility.Visible;
                    DuplicateErrorVisiblity = Visibility.Collapsed;
                }
                else if (!Char.IsLetter(itemName[0]) && IsPrefix == false)
                {
                    result = true;
                    IdErrorVisiblity = Visibility.Visible;
                    DuplicateErrorVisiblity = Visibility.Collapsed;
                }
                
                // In rename mode, IncludeIndex being false is itself an error and shows the number
                // error.
                if (!IncludeIndex)
                {
                    result = true;
                    NumberErrorVisiblity = Visibility.Visible;
                    DuplicateErrorVisiblity = Visibility.Collapsed;
                }
            }
            // Every failing check collapses DuplicateErrorVisiblity, and no passing check sets it,
            // so it keeps its last value when all checks pass.
            return result;
        }

        private void checkValidations()
        {
            // checkValidations sets ErrorVisiblity and PreviewVisiblity to opposite values, so the
            // error panel and the preview are not shown together.
            if (isErrorCondition())
            {
                ErrorVisiblity = Visibility.Visible;
                PreviewVisiblity = Visibility.Collapsed;
            }
            else
            {
                ErrorVisiblity = Visibility.Collapsed;
                PreviewVisiblity = Visibility.Visible;
            }
        }

        public void ReleasePrefixSuffixResources()
        {
        }
        
        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                // Nested finally blocks make sure the registration and then the native container
                // are disposed even if an earlier step throws.
                try
                {
                    this.ReleasePrefixSuffixResources();
                }
                finally
                {
                    try
                    {
                        ((IDisposable)this.propertyChangedRegister).Dispose();
                    }
                    finally
                    {
                        ((IDisposable)this.nativeLayer).Dispose();
                    }
                }
            }
        }
        
        public sealed override void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
            GC.KeepAlive(this);
        }
        private PcDmisShared.Commands.RelayCommand okCommand;
        private PcDmisShared.Commands.RelayCommand cancelCommand;
        private string itemName;
        private string prefix;
        private string suffix;
        private string index;
        private string expression;
        private bool isDuplicateId;
        private System.Enum errorVisible;
        private System.Enum previewVisible;
        private System.Enum numberErrorVisible;
        private System.Enum indexErrorVisible;
        private System.Enum duplicateErrorVisible;
        private System.Enum idErrorVisible;
    }
}
