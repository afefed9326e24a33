/*
 * Keeps a text file as numbered lines and handles search, filtering, sort order and truncation for
 * the file view. Text comes in over a mediator channel as a string and is split into FileLine
 * entries, and the shown TextString is built by joining those lines with '\n'. Search events from
 * ViewModelFile find a matching line and turn it into a character offset in the shown text. That
 * offset is raised through OnSelectText for the view to select. CurrentSearchIndex holds the Id of
 * the last hit and is the anchor for next and previous searches, so Ids must follow display order.
 */
using System;
using System.Linq;
using System.Windows;

using UserControls.BaseIf;
using UserControls.BaseView;
using UserControls.BusyIndicatorView;
using UserControls.FileViewIf;

namespace UserControls.FileView
{
    public sealed class FileViewControlViewModel : ViewModelControlBase
    {
        public delegate void OnSelectTextHandler(int pos, int length, bool setFocus);
        public event OnSelectTextHandler OnSelectText;

        public enum VMMChannel
        {
            IN_ContentChanged, 
            IN_ModeChanged,
        }

        /// <summary>
        /// Above this many lines the text is cut to maxLines unless all lines are forced. It is
        /// also the line count above which BusyService is used.
        /// </summary>
        private const int maxLines = 2_000;
        /// <summary>
        /// Set by Search. It tells ComputePostionInText to count only the filtered lines.
        /// </summary>
        private bool ViewIsFiltered { get; set; }
        private FileLine[] FileLines { get; set; } = null;
        private FileLine[] FilteredFileLines { get; set; } = null;
        /// <summary>
        /// -1 means no current hit. Otherwise it is the Id of a FileLines entry, which also equals
        /// its array index.
        /// </summary>
        private int CurrentSearchIndex { get; set; } = -1;
        private class FileLine
        {
            /// <summary>
            /// Every load assigns Ids 0..n-1 in display order. KeepPosition indexing and the offset
            /// arithmetic both rely on this.
            /// </summary>
            public int Id { get; set; }
            public string Text { get; set; }
        }

        private readonly ViewModelFile FileViewModel;

        protected override string ViewModelMediatorId { get { return "FileViewControlViewModel"; } }

        public FileViewControlViewModel() : base()
        {
            // Design mode only fills sample data and subscribes to no events, so search and sort
            // never run there.
            if (IsInDesignMode)
            {
                FileViewModel = new ViewModelFile()
                {
                    TextFile = "",
                    CanFilter = true,
                    DetailHasText = true,
                    FindInEntry = "search text",
                    FindPrevEnabled = true,
                    FindNextEnabled = true,
                    FilterLines = false,
                    GraphView = false,
                    EditorView = true,
                    EmbeddedView = null,
                    Ascending = true,
                    LinesTruncated = true,
                };

                FileViewModel.TextString = "Lorem ipsum dolor sit amet, consetetur sadipscing elitr,\n"
                                         + "sed diam nonumy eirmod tempor invidunt ut\n"
                                         + "labore et dolore magna aliquyam erat, sed diam voluptua.\n"
                                         + "At vero eos et accusam et justo duo dolores et ea rebum.\n"
                                         + "Stet clita kasd gubergren, no sea takimata sanctus est\n"
                                         + "Lorem ipsum dolor sit amet.";
            }
            else
            {
                FileViewModel = new ViewModelFile();
                FileViewModel.OnSearch += FileViewModel_OnSearch;
                FileViewModel.OnSort += FileViewModel_OnSort;
                FileViewModel.OnShowAllLines += FileViewModel_OnShowAllLines;
            }

            InitializeSort();

            ViewModel = FileViewModel;

            // Runtime starts in editor view, because SetMode(false) sets EditorView and clears
            // GraphView.
            if (!IsInDesignMode)
                SetMode(false);
        }

        protected override void Loaded()
        {
        }

        protected override void UnLoaded()
        {
        }

        /// <summary>
        /// Both channels lead to SetData, which tells them apart by payload type: a string is
        /// content and a bool is the mode.
        /// </summary>
        internal override void RegisterVMMChannels(IViewModelMediatorContent content)
        {
            content.AddChannel(VMMChannel.IN_ContentChanged.ToString(), SetData);
            content.AddChannel(VMMChannel.IN_ModeChanged.ToString(), SetData);
        }

        internal override void UnRegisterVMMChannels(IViewModelMediatorContent content)
        {
            content.RemoveChannel(VMMChannel.IN_ModeChanged.ToString());
            content.RemoveChannel(VMMChannel.IN_ContentChanged.ToString());
         }

        private void FileViewModel_OnSearch(string findInEntry, ViewModelFile.FindDirection findDirection, bool setFocus)
        {
            Search(findInEntry, findDirection, setFocus);
        }

        private void SetTextFile(string Text)
        {
            FileViewModel.TextFile = Text;
            LogTextFileChanged();
        }

        private void SetMode(bool highlighted)
        {
            // GraphView and EditorView are always set as opposites.
            FileViewModel.GraphView = highlighted;
            FileViewModel.EditorView = !highlighted;
        }

        /// <summary>
        /// An empty or whitespace entry clears the hit. Filtering needs FilterLines on and an entry
        /// of at least 3 characters; otherwise the full text is shown again. The shown text is
        /// rebuilt before the offset is computed, so the offset matches what the view displays.
        /// </summary>
        private void Search(string findInEntry, ViewModelFile.FindDirection findDirection, bool setFocus)
        {
            FileLine ResultLine = null;
            int PositionInLine = -1;
            int startIndex;

            if (string.IsNullOrWhiteSpace(findInEntry))
            {
                CurrentSearchIndex = -1;
            }
            else
            {
                ResultLine = GetResultLine(findInEntry, findDirection, out PositionInLine);
                // The hit's Id becomes the anchor, so the next FindNext starts after it.
                CurrentSearchIndex = ResultLine?.Id ?? -1;
            }

            if (FileViewModel.FilterLines && findInEntry.Length >= 3)
            {
                ViewIsFiltered = true;
                ShowOnlyFoundLines(findInEntry);
            }
            else
            {
                ViewIsFiltered = false;
                ShowAllTheLines();
            }

            if (CurrentSearchIndex != -1)
            {
                startIndex = ComputePostionInText(ResultLine, PositionInLine);
                int pos = 0;

                OnSelectText?.Invoke(startIndex, findInEntry.Length, setFocus);

                FileViewModel.FindNextEnabled = GetResultLine(findInEntry, ViewModelFile.FindDirection.FindNext, out pos) != null;
                FileViewModel.FindPrevEnabled = GetResultLine(findInEntry, ViewModelFile.FindDirection.FindPrev, out pos) != null;
            }
            else
            {
                // A miss still sends (0, 0) so the view clears the previous selection.
                OnSelectText?.Invoke(0, 0, setFocus);
                FileViewModel.FindNextEnabled = FileViewModel.FindPrevEnabled = false;
            }
        }


        private FileLine GetResultLine(string findInEntry, ViewModelFile.FindDirection findDirection, out int Position)
        {
            FileLine ResultLine = null;

            // Ordinal comparison is case-sensitive, so "Error" does not match "error".
            StringComparison IgnoreCase = StringComparison.Ordinal;

            switch (findDirection)
            {
                case ViewModelFile.FindDirection.FindStart:
                    ResultLine = FileLines.Where(l => l.Text.IndexOf(findInEntry, IgnoreCase) != -1)
                                          .Select(l => l)
                                          .FirstOrDefault();
                    break;

                case ViewModelFile.FindDirection.FindNext:
                    ResultLine = FileLines.Where(l => (l.Id > CurrentSearchIndex) && (l.Text.IndexOf(findInEntry, IgnoreCase) != -1))
                                          .Select(l => l)
                                          .FirstOrDefault();
                    break;

                case ViewModelFile.FindDirection.FindPrev:
                    ResultLine = FileLines.Where((l => (l.Id < CurrentSearchIndex) && (l.Text.IndexOf(findInEntry, IgnoreCase) != -1)))
                                          .Select(l => l)
                                          .OrderByDescending(l => l.Id)
                                          .FirstOrDefault();
                    break;

                case ViewModelFile.FindDirection.KeepPosition:
                    ResultLine = FileLines[(CurrentSearchIndex >= 0) ? CurrentSearchIndex : 0];
                    break;
            }


            // Only the first occurrence in a line is used, so a line with several hits always
            // selects its first.
            if (ResultLine is not null)
                Position = ResultLine.Text.IndexOf(findInEntry);
            else
                Position = -1;

            return ResultLine;
        }

        /// <summary>
        /// Offset = lengths of the shown lines before the hit + one '\n' per such line + position
        /// in the line. For example, with lines of length 5 and 8 before hit Id 2 and position 4,
        /// the offset is 13 + 2 + 4 = 19.
        /// </summary>
        private int ComputePostionInText(FileLine ResultLine, int PositionInLine) 
        {
            int linenr;
            int startIndex;

            if (ViewIsFiltered)
            {
                startIndex = FilteredFileLines.Where(l => l.Id < ResultLine.Id)
                                              .Sum(l => l.Text.Length);

                // When filtered, only the kept lines that come before the hit count, both for
                // their lengths and for their separators.
                linenr = FilteredFileLines.Where(l => l.Id < ResultLine.Id)
                                          .Count();
            }
            else
            {
                startIndex = FileLines.Where(l => l.Id < ResultLine.Id)
                                      .Sum(l => l.Text.Length);

                // Unfiltered, the number of preceding lines equals the Id, because Ids run 0..n-1.
                linenr = ResultLine.Id;
            }

            return startIndex + linenr + PositionInLine;
        }

        public void InitializeSort()
        {
            ResourceDictionary Templates = Application.LoadComponent(new Uri("/UserControls;component/Assets/Icons.xaml", UriKind.Relative)) as ResourceDictionary;
            // If the icon dictionary does not load as a ResourceDictionary, the templates and
            // Ascending are left unchanged.
            if (Templates is not null)
            {
                FileViewModel.AscendingTmplte  = Templates["Icon_sort-ascending"];
                FileViewModel.DescendingTmplte = Templates["Icon_sort-descending"];
                FileViewModel.Ascending = true;
            }
        }

        private void FileViewModel_OnSort(object sender, EventArgs e)
        {
            FileViewModel.Ascending = !FileViewModel.Ascending;
            // Passing !LinesTruncated keeps a full load full and a truncated load truncated after
            // the order flips.
            LogTextFileChanged(!FileViewModel.LinesTruncated);
        }

        private void FileViewModel_OnShowAllLines(object sender, EventArgs e)
        {
            LogTextFileChanged(true);
        }

        /// <summary>
        /// In the text case this rebuilds FileLines and clears FindInEntry, but it does not set
        /// TextString itself.
        /// </summary>
        private void LogTextFileChanged(bool CoerceAllLines = false)
        {
            FileViewModel.DetailHasText = !string.IsNullOrWhiteSpace(FileViewModel.TextFile);

            if (FileViewModel.DetailHasText)
            {
                string[] Lines = FileViewModel.TextFile.Split('\n');

                // A trailing newline leaves an empty last element, which is dropped; for example,
                // "a\nb\n" gives "a" and "b". A whitespace-only last line is dropped too.
                if (string.IsNullOrWhiteSpace(Lines.Last()))
                    Lines = Lines.Take(Lines.Length - 1).ToArray();

                // Over 2000 lines uses BusyService, 201 to 2000 lines uses SetBusyState, and
                // smaller files show no indicator.
                if (Lines.Length > maxLines)
                    BusyService.Run("loading file ...");
                else
                if (Lines.Length > 200)
                    UIServices.SetBusyState();

                // For example, with 5000 lines, ascending skips 3000 and keeps the last 2000
                // lines. Descending reverses the lines and takes 2000, which are the same lines
                // newest first. Two header lines follow, giving 2002 entries.
                if (!CoerceAllLines && Lines.Length > maxLines)
                {
                    if (FileViewModel.Ascending)
                    {
                        // Ids are assigned before Skip; they are renumbered below once the header
                        // lines are in.
                        FileLines = Lines.Select((string s, int idx) => new FileLine() { Id = idx, Text = s})
                                         .Skip(Lines.Length - maxLines)
                                         .ToArray();
                    }
                    else
                    {
                        FileLines = Lines.Reverse()
                                         .Select((string s, int idx) => new FileLine() { Id = idx, Text = s })
                                         .Take(maxLines)
                                         .ToArray();
                    }

                    // The two header lines are prepended, so the notice appears first and a blank
                    // line follows it.
                    FileLines = FileLines.Prepend(new FileLine() { Id = maxLines, Text = "" })
                                         .ToArray();

                    FileLines = FileLines.Prepend(new FileLine() { Id = maxLines+1 , Text = $"Only the last {maxLines} lines loaded, all over lines: {Lines.Length}"})
                                         .ToArray();

                    // Every line is renumbered to its shown position, so Ids follow the display
                    // order with the header lines first, as the search expects.
                    FileLines = FileLines.Select((FileLine l, int idx) => new FileLine() { Id = idx, Text = l.Text })
                                         .ToArray();

                    // A true value makes a later sort keep the truncation.
                    FileViewModel.LinesTruncated = true;
                }
                else
                {
                    if (FileViewModel.Ascending)
                    {
                        FileLines = Lines.Select((string s, int idx) => new FileLine() { Id = idx, Text = s })
                                         .ToArray();
                    }
                    else
                    {
                        FileLines = Lines.Reverse()
                                         .Select((string s, int idx) => new FileLine() { Id = idx, Text = s })
                                         .ToArray();
                    }

                    FileViewModel.LinesTruncated = false;
                }

                FileViewModel.FindInEntry = "";
            }
            else
            {
                // With no text there are no lines to search, and the shown text is cleared.
                FileLines = null;
                FileViewModel.TextString = "";
            }
        }

        private void ShowOnlyFoundLines(string searchText)
        {
            // Filtered lines keep their FileLines Ids, and ComputePostionInText uses those Ids to
            // count the kept lines before a hit.
            FilteredFileLines = FileLines.Where(l => l.Text.IndexOf(searchText) != -1)
                                        .Select(l => l)
                                        .ToArray();

            string[] FoundLines = FilteredFileLines.Select(l => l.Text)
                                                   .ToArray();

            FileViewModel.TextString = string.Join("\n", FoundLines);
        }

        private void ShowAllTheLines()
        {
            string[] Lines = FileLines.Select(l => l.Text).ToArray();
            FileViewModel.TextString = string.Join("\n", Lines);
        }

        /// <summary>
        /// A string sets new text, a bool sets the mode, and anything else, including null, goes to
        /// EmbeddedView.
        /// </summary>
        protected override void SetData(object obj)
        {
            if (obj is string Text)
            {
                SetTextFile(Text ?? string.Empty);
            }
            else
            if (obj is bool highlighted)
            {
                SetMode(highlighted);
            }
            else
                FileViewModel.EmbeddedView = obj;
        }
    }
}
