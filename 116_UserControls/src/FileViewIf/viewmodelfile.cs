/*
 * Holds the state behind a file viewer: the loaded text, the search entry, the filter, sort and
 * view toggles, and four commands bound to the UI. It does no searching, sorting or filtering
 * itself. FindInEntry, FilterLines and the find commands raise OnSearch with a FindDirection, and
 * the sort and show-all commands raise OnSort and OnShowAllLines, leaving the work to the
 * subscribers. Flags such as FindNextEnabled and LinesTruncated are set from outside and feed the
 * commands' can-execute checks. The base class accessors and load hooks are not supported and
 * throw.
 */
namespace UserControls.FileViewIf
{
    using UserControls.BaseIf;

    internal class ViewModelFile : BaseIf.ViewModelBase, IViewModelFile
    {
        #region Construction & deconstruction
        /// <summary>
        /// The commands are created before any state is set. Each can-execute delegate reads its
        /// property when it is queried, not a value captured here.
        /// </summary>
        public ViewModelFile()
        {
            this.RelayCommandFindNext = new BaseIf.ViewModelRelayCommand(o => this.FindNext(), _ => this.CanFindNext());
            this.RelayCommandFindPrev = new BaseIf.ViewModelRelayCommand(o => this.FindPrev(), _ => this.CanFindPrev());
            this.RelayCommandSort = new BaseIf.ViewModelRelayCommand(o => this.Sort(), _ => this.CanSort());
            this.RelayCommandShowAllLines = new BaseIf.ViewModelRelayCommand(o => this.ShowAllLines(), _ => this.CanShowAllLines());

            // This also sets SortTemplate and TipSort. AscendingTmplte and DescendingTmplte are
            // still null at this point, so SortTemplate stays null until Ascending is assigned
            // again after the templates are supplied.
            this.Ascending = true;
            // Starting false keeps the show-all-lines command disabled until a caller reports that
            // lines were truncated.
            this.LinesTruncated = false;
        }
        #endregion


        #region Related objects
        /// <summary>
        /// Tells OnSearch subscribers where the search came from: FindStart from a new entry,
        /// FindNext and FindPrev from the commands, and KeepPosition from a filter toggle.
        /// </summary>
        public enum FindDirection { FindStart, FindNext, FindPrev, KeepPosition }

        /// <summary>
        /// Signature of OnSearch. setFocus is true only when the find-next and find-previous
        /// commands raise it, and false when typing or filtering does.
        /// </summary>
        public delegate void Search(string findInEntry, FindDirection findDirection, bool setFocus);

        public string TextFile
        {
            get { return textFile; }
            set
            {
                this.textFile = value;
                this.NotifyChangedThis(nameof(this.TextFile));
            }
        }
        private string textFile;

        public string TextString
        {
            get { return textString; }
            set
            {
                this.textString = value;
                this.NotifyChangedThis(nameof(this.TextString));
            }
        }
        private string textString = string.Empty;

        /// <summary>
        /// Every assignment, even of an unchanged value, notifies and raises OnSearch with
        /// FindStart before CanFilter is recomputed. CanFilter needs at least three characters:
        /// null, "" or "ab" give false, while "abc" gives true.
        /// </summary>
        public string FindInEntry
        {
            get { return findInEntry; }
            set
            {
                this.findInEntry = value;
                this.NotifyChangedThis(nameof(this.FindInEntry));

                // invoke search event
                this.OnSearch?.Invoke(value, FindDirection.FindStart, false);

                // Entry is sufficient for filtering
                this.CanFilter = !string.IsNullOrEmpty(value) && (false == (value.Length < 3));
            }
        }

        public event Search OnSearch;
        private string findInEntry;

        /// <summary>
        /// Toggling the filter re-raises OnSearch with the current entry, KeepPosition and setFocus
        /// false, so subscribers can rebuild the shown lines for the same entry.
        /// </summary>
        public bool FilterLines
        {
            get { return filterLines; }
            set
            {
                this.filterLines = value;

                // Filtered data available
                this.NotifyPropertyChanged(nameof(this.ShowAllLines));

                // invoke search event
                this.OnSearch?.Invoke(this.FindInEntry, FindDirection.KeepPosition, false);
            }
        }
        private bool filterLines;

        /// <summary>
        /// This is read by CanFindNext, and this class never sets it itself, so the find-next
        /// command stays disabled until a caller enables it.
        /// </summary>
        public bool FindNextEnabled
        {
            get { return findNextEnabled; }
            set
            {
                this.findNextEnabled = value;
                this.NotifyChangedThis(nameof(this.FindNextEnabled));
            }
        }
        private bool findNextEnabled;

        /// <summary>
        /// This works like FindNextEnabled, but for CanFindPrev.
        /// </summary>
        public bool FindPrevEnabled
        {
            get { return findPrevEnabled; }
            set
            {
                this.findPrevEnabled = value;
                this.NotifyChangedThis(nameof(this.FindPrevEnabled));
            }
        }
        private bool findPrevEnabled;

        public bool DetailHasText
        {
            get { return detailHasText; }
            set
            {
                this.detailHasText = value;
                this.NotifyChangedThis(nameof(this.DetailHasText));
            }
        }
        private bool detailHasText;

        public bool CanFilter
        {
            get { return canFilter; }
            set
            {
                this.canFilter = value;
                this.NotifyChangedThis(nameof(this.CanFilter));
            }
        }
        private bool canFilter;

        public bool GraphView
        {
            get { return graphView; }
            set
            {
                this.graphView = value;
                this.NotifyChangedThis(nameof(this.GraphView));
            }
        }
        private bool graphView;
 
        public bool EditorView
        {
            get { return editorView; }
            set
            {
                this.editorView = value;
                this.NotifyChangedThis(nameof(this.EditorView));
            }
        }
        private bool editorView;

        public object EmbeddedView
        {
            get { return embeddedView; }
            set
            {
                this.embeddedView = value;
                this.NotifyChangedThis(nameof(this.EmbeddedView));
            }
        }
        private object embeddedView;

        /// <summary>
        /// This is read by CanShowAllLines, so the show-all-lines command can execute only while
        /// this is true.
        /// </summary>
        public bool LinesTruncated
        {
            get { return linesTruncated; }
            set
            {
                this.linesTruncated = value;
                this.NotifyChangedThis(nameof(this.LinesTruncated));
            }
        }
        private bool linesTruncated;

        /// <summary>
        /// These template properties raise no change notification. Both must be assigned before
        /// Ascending is set, or SortTemplate picks up null.
        /// </summary>
        public object AscendingTmplte { get; set; }

        public object DescendingTmplte { get; set; }

        public object SortTemplate
        {
            get { return this.sortTemplate; }
            set
            {
                this.sortTemplate = value;
                this.NotifyChangedThis(nameof(this.SortTemplate));
            }
        }
        private object sortTemplate;

        public string TipSort
        {
            get { return tipSort; }
            set
            {
                this.tipSort = value;
                this.NotifyChangedThis(nameof(this.TipSort));
            }
        }
        private string tipSort;

        /// <summary>
        /// SortTemplate and TipSort describe the opposite order, the one a click switches to. When
        /// the value is true, the descending template and the descending tip are shown.
        /// </summary>
        public bool Ascending
        {
            get { return this.ascending; }
            set
            {
                this.ascending = value;
                this.SortTemplate = ascending ? this.DescendingTmplte : this.AscendingTmplte;
                this.TipSort = ascending ? "Show descending (last lines first)" : "Show ascending (from first line to last line)";
                this.NotifyChangedThis(nameof(this.Ascending));
            }
        }
        private bool ascending;
        #endregion


        #region Properties
        public ViewModelRelayCommand RelayCommandFindNext { get; private set; }

        public ViewModelRelayCommand RelayCommandFindPrev { get; private set; }

        public ViewModelRelayCommand RelayCommandSort { get; private set; }

        public ViewModelRelayCommand RelayCommandShowAllLines { get; private set; }

        private bool CanFindNext() => this.FindNextEnabled;

        private bool CanFindPrev() => this.FindPrevEnabled;

        private bool CanSort() => true;

        private bool CanShowAllLines() => this.LinesTruncated;

        private void FindNext()
        {
            // invoke search event
            this.OnSearch?.Invoke(this.FindInEntry, FindDirection.FindNext, true);
        }

        private void FindPrev()
        {
            // invoke search event
            this.OnSearch?.Invoke(this.FindInEntry, FindDirection.FindPrev, true);
        }

        /// <summary>
        /// Raises OnSort with null event args. Ascending is not toggled here, so a subscriber that
        /// reverses the order must update it for the button to match.
        /// </summary>
        private void Sort()
        {
            // invoke sort event
            this.OnSort?.Invoke(this, null);
        }
        public event System.EventHandler OnSort;

        /// <summary>
        /// Raises OnShowAllLines with null args. LinesTruncated is not cleared here, so the command
        /// stays enabled until a caller resets the flag.
        /// </summary>
        private void ShowAllLines()
        {
            this.OnShowAllLines?.Invoke(this, null);
        }
        public event System.EventHandler OnShowAllLines;
        #endregion


        #region Methods
        /// <summary>
        /// The generic accessors and the load hooks of the base class are not used by this view
        /// model, and each of them throws NotSupportedException.
        /// </summary>
        public override T Get<T>([System.Runtime.CompilerServices.CallerMemberName] string i_ParamName = null)
        {
            throw new System.NotSupportedException();
        }

        public override bool Set<T>(T i_Value, [System.Runtime.CompilerServices.CallerMemberName] string i_PropName = null)
        {
            throw new System.NotSupportedException();
        }

        protected override void Load(object obj)
        {
            throw new System.NotSupportedException();
        }

        protected override void UnLoad(object obj)
        {
            throw new System.NotSupportedException();
        }
        #endregion
    }
}
