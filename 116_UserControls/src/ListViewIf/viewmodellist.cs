/*
 * Decides which ListItem properties become columns in an auto-generating DataGrid, and how those
 * columns are headed and sized. AutoGeneratingColumn takes the args of the grid's
 * AutoGeneratingColumn event. For each generated property it cancels the column unless the
 * matching Show flag is set, and otherwise applies the matching header and width. Name and Date
 * are shown by default with star widths. The file path and the ten additional attributes are
 * hidden until their flags are set, and they use Auto width. None of these properties raises
 * change notification, so they only take effect when the grid generates its columns.
 */
namespace UserControls.ListViewIf
{
    using ModelIf.ModelAdapterIf;
    using System.Runtime.CompilerServices;

    internal class ViewModelList : DataIf.ViewModelData, IViewModelList
    {
        /// <summary>
        /// These flags are off by default because they are uninitialised bools, so the file path
        /// and the attribute columns are dropped unless a caller enables them.
        /// </summary>
        public bool ShowFilePath { get; set; }
        public bool ShowAdditionalAttribute_01 { get; set; }
        public bool ShowAdditionalAttribute_02 { get; set; }
        public bool ShowAdditionalAttribute_03 { get; set; }
        public bool ShowAdditionalAttribute_04 { get; set; }
        public bool ShowAdditionalAttribute_05 { get; set; }
        public bool ShowAdditionalAttribute_06 { get; set; }
        public bool ShowAdditionalAttribute_07 { get; set; }
        public bool ShowAdditionalAttribute_08 { get; set; }
        public bool ShowAdditionalAttribute_09 { get; set; }
        public bool ShowAdditionalAttribute_10 { get; set; }

        /// <summary>
        /// Unlike HeaderName and HeaderDate, these headers have no initializer and stay null until
        /// they are set.
        /// </summary>
        public string HeaderFilePath { get; set; }
        public string HeaderAdditionalAttribute_01 { get; set; }
        public string HeaderAdditionalAttribute_02 { get; set; }
        public string HeaderAdditionalAttribute_03 { get; set; }
        public string HeaderAdditionalAttribute_04 { get; set; }
        public string HeaderAdditionalAttribute_05 { get; set; }
        public string HeaderAdditionalAttribute_06 { get; set; }
        public string HeaderAdditionalAttribute_07 { get; set; }
        public string HeaderAdditionalAttribute_08 { get; set; }
        public string HeaderAdditionalAttribute_09 { get; set; }
        public string HeaderAdditionalAttribute_10 { get; set; }

        /// <summary>
        /// Every case follows one pattern. When the Show flag is false, the column is cancelled and
        /// the method returns at once, leaving header and width untouched. Otherwise header and
        /// width come from the matching properties. With all defaults, a grid over ListItem keeps
        /// only the Name and Date columns.
        /// </summary>
        public void AutoGeneratingColumn(System.Windows.Controls.DataGridAutoGeneratingColumnEventArgs e)
        {
            switch (e.PropertyName)
            {
                // Name and Date are the only cases whose Show flags start true and whose headers
                // have defaults.
                case nameof(ListItem.Name):
                    if (false == this.ShowName)
                    {
                        e.Cancel = true;
                        return;
                    }
                    // Header and width are written onto the newly generated column. Changing these
                    // properties later does not reach columns that already exist.
                    e.Column.Header = this.HeaderName;
                    e.Column.Width = this.WidthName;

                    break;

                case nameof(ListItem.FilePath):
                    if (false == this.ShowFilePath)
                    {
                        e.Cancel = true;
                        return;
                    }
                    e.Column.Header = this.HeaderFilePath;
                    e.Column.Width = this.WidthFilePath;

                    break;

                case nameof(ListItem.Date):
                    if (false == this.ShowDate)
                    {
                        e.Cancel = true;
                        return;
                    }
                    e.Column.Header = this.HeaderDate;
                    e.Column.Width = this.WidthDate;

                    break;

                // The ten attribute cases differ only in the numbered properties they read. An
                // attribute needs its own Show, Header and Width properties and a case here, or
                // the default branch cancels it.
                case nameof(ListItem.AdditionalAttribute_01):
                    if (false == this.ShowAdditionalAttribute_01)
                    {
                        e.Cancel = true;
                        return;
                    }
                    e.Column.Header = this.HeaderAdditionalAttribute_01;
                    e.Column.Width = this.WidthAdditionalAttribute_01;

                    break;

                case nameof(ListItem.AdditionalAttribute_02):
                    if (false == this.ShowAdditionalAttribute_02)
                    {
                        e.Cancel = true;
                        return;
                    }
                    e.Column.Header = this.HeaderAdditionalAttribute_02;
                    e.Column.Width = this.WidthAdditionalAttribute_02;
                    break;

                case nameof(ListItem.AdditionalAttribute_03):
                    if (false == this.ShowAdditionalAttribute_03)
                    {
                        e.Cancel = true;
                        return;
                    }
                    e.Column.Header = this.HeaderAdditionalAttribute_03;
                    e.Column.Width = this.WidthAdditionalAttribute_03;

                    break;

                case nameof(ListItem.AdditionalAttribute_04):
                    if (false == this.ShowAdditionalAttribute_04)
                    {
                        e.Cancel = true;
                        return;
                    }
                    e.Column.Header = this.HeaderAdditionalAttribute_04;
                    e.Column.Width = this.WidthAdditionalAttribute_04;

                    break;

                case nameof(ListItem.AdditionalAttribute_05):
                    if (false == this.ShowAdditionalAttribute_05)
                    {
                        e.Cancel = true;
                        return;
                    }
                    e.Column.Header = this.HeaderAdditionalAttribute_05;
                    e.Column.Width = this.WidthAdditionalAttribute_05;

                    break;

                case nameof(ListItem.AdditionalAttribute_06):
                    if (false == this.ShowAdditionalAttribute_06)
                    {
                        e.Cancel = true;
                        return;
                    }
                    e.Column.Header = this.HeaderAdditionalAttribute_06;
                    e.Column.Width = this.WidthAdditionalAttribute_06;

                    break;

                case nameof(ListItem.AdditionalAttribute_07):
                    if (false == this.ShowAdditionalAttribute_07)
                    {
                        e.Cancel = true;
                        return;
                    }
                    e.Column.Header = this.HeaderAdditionalAttribute_07;
                    e.Column.Width = this.WidthAdditionalAttribute_07;

                    break;

                case nameof(ListItem.AdditionalAttribute_08):
                    if (false == this.ShowAdditionalAttribute_08)
                    {
                        e.Cancel = true;
                        return;
                    }
                    e.Column.Header = this.HeaderAdditionalAttribute_08;
                    e.Column.Width = this.WidthAdditionalAttribute_08;

                    break;

                case nameof(ListItem.AdditionalAttribute_09):
                    if (false == this.ShowAdditionalAttribute_09)
                    {
                        e.Cancel = true;
                        return;
                    }
                    e.Column.Header = this.HeaderAdditionalAttribute_09;
                    e.Column.Width = this.WidthAdditionalAttribute_09;

                    break;

                case nameof(ListItem.AdditionalAttribute_10):
                    if (false == this.ShowAdditionalAttribute_10)
                    {
                        e.Cancel = true;
                        return;
                    }
                    e.Column.Header = this.HeaderAdditionalAttribute_10;
                    e.Column.Width = this.WidthAdditionalAttribute_10;

                    break;

                // Any other ListItem property is cancelled, so the grid shows only columns named
                // in this switch.
                default:
                    e.Cancel = true;
                    return;
            }
        }
        /// <summary>
        /// The generic accessors and the load hooks of the base class are not supported here, and
        /// each one throws NotSupportedException.
        /// </summary>
        public override T Get<T>([CallerMemberName] string i_ParamName = null)
        {
            throw new System.NotSupportedException();
        }

        public override bool Set<T>(T i_Value, [CallerMemberName] string i_PropName = null)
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

        /// <summary>
        /// Name and Date are the only columns that start visible.
        /// </summary>
        public bool ShowName { get; set; } = true;

        public bool ShowDate { get; set; } = true;

        /// <summary>
        /// The default headers are the property names themselves, giving "Name" and "Date".
        /// </summary>
        public string HeaderName { get; set; } = nameof(ModelIf.ModelAdapterIf.ListItem.Name);

        public string HeaderDate { get; set; } = nameof(ModelIf.ModelAdapterIf.ListItem.Date);

        /// <summary>
        /// Star widths share the space left after the Auto columns, here in a 3:2 ratio with Date.
        /// Example: if 500 pixels remain with only Name and Date shown, Name gets 300 and Date gets
        /// 200.
        /// </summary>
        public System.Windows.Controls.DataGridLength WidthName { get; set; } = new System.Windows.Controls.DataGridLength(3, System.Windows.Controls.DataGridLengthUnitType.Star);

        /// <summary>
        /// Auto sizes the column to its content before the star columns share the rest. The file
        /// path and all ten attributes default to Auto.
        /// </summary>
        public System.Windows.Controls.DataGridLength WidthFilePath { get; set; } = System.Windows.Controls.DataGridLength.Auto;

        public System.Windows.Controls.DataGridLength WidthDate { get; set; } = new System.Windows.Controls.DataGridLength(2, System.Windows.Controls.DataGridLengthUnitType.Star);

        public System.Windows.Controls.DataGridLength WidthAdditionalAttribute_01 { get; set; } = System.Windows.Controls.DataGridLength.Auto;

        public System.Windows.Controls.DataGridLength WidthAdditionalAttribute_02 { get; set; } = System.Windows.Controls.DataGridLength.Auto;

        public System.Windows.Controls.DataGridLength WidthAdditionalAttribute_03 { get; set; } = System.Windows.Controls.DataGridLength.Auto;

        public System.Windows.Controls.DataGridLength WidthAdditionalAttribute_04 { get; set; } = System.Windows.Controls.DataGridLength.Auto;

        public System.Windows.Controls.DataGridLength WidthAdditionalAttribute_05 { get; set; } = System.Windows.Controls.DataGridLength.Auto;

        public System.Windows.Controls.DataGridLength WidthAdditionalAttribute_06 { get; set; } = System.Windows.Controls.DataGridLength.Auto;

        public System.Windows.Controls.DataGridLength WidthAdditionalAttribute_07 { get; set; } = System.Windows.Controls.DataGridLength.Auto;

        public System.Windows.Controls.DataGridLength WidthAdditionalAttribute_08 { get; set; } = System.Windows.Controls.DataGridLength.Auto;

        public System.Windows.Controls.DataGridLength WidthAdditionalAttribute_09 { get; set; } = System.Windows.Controls.DataGridLength.Auto;

        public System.Windows.Controls.DataGridLength WidthAdditionalAttribute_10 { get; set; } = System.Windows.Controls.DataGridLength.Auto;

    }
}
