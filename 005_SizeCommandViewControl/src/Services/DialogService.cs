/*
 * Acts as one shared bridge between a host and the size tolerance dialog's view models. The host
 * pushes data in through the Populate, Set, Select and Update methods, which write to four view
 * models kept for the life of the singleton or to MainWindowModel. Most of these methods run their
 * changes through the base class's InvokeWithoutRaisingEvent. Modifier updates go out as mediator
 * messages aimed at the upper or lower target instead of direct writes. User changes flow back out
 * through the Action properties the host assigns. GetMainWindow builds a fresh
 * ToleranceCommandViewModel and view on each call, so every method that reads MainWindowModel
 * needs it to have run first.
 */
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using Newtonsoft.Json;
using SizeCommandViewControl.JsonModels;
using SizeCommandViewControl.MvvmBase;
using SizeCommandViewControl.ViewModels;
using DimensionSharedViews.Helpers;
using System.Collections;
using DimensionSharedViews.Services;
namespace SizeCommandViewControl.Services
{
    public class DialogService : BaseDimensionService
    {

        /// <summary>
        /// Backing field for Instance, null until the first read of Instance.
        /// </summary>
        static DialogService _Instance;
        public ToleranceCommandViewModel MainWindowModel { get; protected set; }

        /// <summary>
        /// Created lazily on first access, and every later access returns that same object; the
        /// private constructor makes this the only way to get one.
        /// </summary>
        public static DialogService Instance
        {
            get
            {

                return _Instance ?? (_Instance = new DialogService());
            }
        }
        /// <summary>
        /// The four view models below are created once with the singleton and no method here
        /// replaces them, so their Get methods return the same instances every time the dialog
        /// opens, unlike MainWindowModel.
        /// </summary>
        private readonly FeatureListViewModel _FeatureListViewModel = new FeatureListViewModel();
        private readonly FeatureTreeViewModel _FeatureTreeViewModel = new FeatureTreeViewModel();
        private readonly SizePreviewViewModel _SizePreviewViewModel = new SizePreviewViewModel();
        private DimensionInfoEditViewModel _DimensionInfoEditViewModel = new DimensionInfoEditViewModel();
        /// <summary>
        /// Private so that Instance stays the single point of construction.
        /// </summary>
        private DialogService()
        {
            base.IsRaiseEventNeeded = true;
        }

        public FeatureListViewModel GetFeatureListViewModel()
        {
            return _FeatureListViewModel;
        }

        public FeatureTreeViewModel GetFeatureTreeViewModel()
        {
            return _FeatureTreeViewModel;
        }

        public SizePreviewViewModel GetSizePreviewViewModel()
        {
            return _SizePreviewViewModel;
        }

        public DimensionInfoEditViewModel GetDimensionInfoEditViewModel()
        {
            return _DimensionInfoEditViewModel;
        }
        /// <summary>
        /// Returns whatever GetMainWindow built most recently, or null if it has not run yet.
        /// </summary>
        public ToleranceCommandViewModel GetToleranceCommandViewModel()
        {
            return MainWindowModel;
        }

        /// <summary>
        /// AvailableFeatures receives every item, but under the ISO standard sphere features are
        /// left out of FeatureList. For example, a plane and a sphere under ISO give two available
        /// items and one listed item. Both lists hold the same object references, which
        /// SelectFeatures depends on. MainWindowModel must already exist.
        /// </summary>
        public void PopulateFeatureList(IEnumerable<FeatureListItem> FeatureItmes)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                _FeatureListViewModel.AvailableFeatures.Clear();
                _FeatureListViewModel.FeatureList.Clear();

                foreach (var item in FeatureItmes)
                {
                    _FeatureListViewModel.AvailableFeatures.Add(item);
                    // Checked after the add to AvailableFeatures so that a skipped sphere still
                    // counts as available.
                    if (MainWindowModel.SelectedStandardType.Standard ==  StandardType.ISO && item.FeatureType == FeatureType.F_SPHERE)
                    {
                        continue;
                    }
                    _FeatureListViewModel.FeatureList.Add(item);
                }
            });    
        }

        /// <summary>
        /// Marks matching nodes in the tree and gives each one the next selection number; see the
        /// recursive overload for how far the search goes.
        /// </summary>
        public void SelectFeature(string feature)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                foreach (var item in _FeatureTreeViewModel.FeatureList)
                {
                    SelectFeature(item, feature);
                }
            }); 
        }

        /// <summary>
        /// Matches by FeatureID against the flat list; an ID that appears in no item is ignored.
        /// </summary>
        public void SelectFeatures(List<string> features)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                foreach (var item in _FeatureListViewModel.FeatureList)
                {
                    foreach (var feature in features)
                    {
                        if (item.FeatureID == feature)
                        {
                            item.IsSelected = true;
                            // The count runs after IsSelected is set, so it includes this item,
                            // and it works only because PopulateFeatureList put the same objects
                            // in both lists. With nothing selected, selecting A gives A the index
                            // 1, and then selecting B gives B the index 2.
                            item.SelectedIndex = _FeatureListViewModel.AvailableFeatures.Count(i_Item => i_Item.IsSelected);
                        }
                    }
                }
            });
        }
        /// <summary>
        /// Only descends into a node's children when the node itself matches, so a matching node
        /// below a non-matching one is not reached. Matching children are numbered one after
        /// another.
        /// </summary>
        private void SelectFeature(FeatureTreeItem featureNode, string featureID)
        {
            if (featureNode.FeatureID == featureID)
            {
                featureNode.IsSelected = true;
                // Computed after IsSelected is set, so the count includes this node: with two
                // nodes already selected anywhere in the tree, this one gets 3.
                featureNode.SelectedIndex = GetSelectedItemNumber();
                if (featureNode.Children != null)
                {
                    foreach (var item in featureNode.Children)
                    {
                        SelectFeature(item, featureID);
                    }
                }
            }
        }
        /// <summary>
        /// Sums the selected nodes over every root of the tree, at any depth.
        /// </summary>
        private int GetSelectedItemNumber()
        {
            int number = 0;
            foreach (var item in _FeatureTreeViewModel.FeatureList)
            {
                number += GetSelectedItemNumber(item);
            }
            return number;
        }
        /// <summary>
        /// This counts the node itself if selected and every selected node in its subtree, at any depth.
        /// </summary>
        private int GetSelectedItemNumber(FeatureTreeItem i_FeatureTreeItem)
        {
            int number = 0;
            if (i_FeatureTreeItem.IsSelected)
            {
                number = number + 1;
            }
            if (i_FeatureTreeItem.Children != null)
            {
                foreach (var featureTreeItem in i_FeatureTreeItem.Children)
                {
                    number += GetSelectedItemNumber(featureTreeItem);
                }              
            }
            return number;
        }
        /// <summary>
        /// Clears selection on matching nodes using the same descent rule as SelectFeature.
        /// </summary>
        public void UnSelectFeature(string feature)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                foreach (var item in _FeatureTreeViewModel.FeatureList)
                {
                    UnSelectFeature(item, feature);
                }
            });
        }
        /// <summary>
        /// Other nodes keep their SelectedIndex, so unselecting the second of three selections
        /// leaves indices 1 and 3.
        /// </summary>
        private void UnSelectFeature(FeatureTreeItem featureNode, string featureID)
        {
            if (featureNode.FeatureID == featureID)
            {
                featureNode.IsSelected = false;
                // Null marks the node as having no selection order.
                featureNode.SelectedIndex = null;
                if (featureNode.Children != null)
                {
                    foreach (var item in featureNode.Children)
                    {
                        UnSelectFeature(item, featureID);
                    }
                }
            }
        }
        /// <summary>
        /// Flat-list counterpart of UnSelectFeatures' tree version; listing the same ID twice in
        /// features has the same effect as listing it once.
        /// </summary>
        public void UnSelectFeatures(List<string> features)
        {
            foreach (var item in _FeatureListViewModel.FeatureList)
            {
                foreach (var feature in features)
                {
                    if (item.FeatureID == feature)
                    {
                        item.IsSelected = false;
                        item.SelectedIndex = null;
                    }
                }
            }
        }
        /// <summary>
        /// Rebuilds the whole tree from a JSON array of FeatureTreeNode, each root built with no
        /// parent.
        /// </summary>
        public void PopulateFeatures(string featuresJson)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                // The clear happens before deserializing, so JSON that fails to parse leaves the
                // tree empty when the exception propagates.
                _FeatureTreeViewModel.FeatureList.Clear();
                var features = JsonConvert.DeserializeObject<List<FeatureTreeNode>>(featuresJson);
                foreach (var feature in features)
                {
                    _FeatureTreeViewModel.FeatureList.Add(CreateFeatureItem(feature, null));
                }
            });
        }
        /// <summary>
        /// Appends a single root node with IsMatch set and no children; the int is cast to
        /// FeatureType without a range check.
        /// </summary>
        public void AddFeature(int featureType, string featureID)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                FeatureTreeItem featureItem = new FeatureTreeItem
                {
                    FeatureID = featureID,
                    FeatureType = (FeatureType)featureType,
                    IsMatch = true
                };
                _FeatureTreeViewModel.FeatureList.Add(featureItem);
            });
        }
        /// <summary>
        /// Copies one node and builds its subtree depth first, passing the new item as the parent
        /// of each child.
        /// </summary>
        private FeatureTreeItem CreateFeatureItem(FeatureTreeNode i_FeatureTreeNode ,FeatureTreeItem i_Parent)
        {
            FeatureTreeItem featureItem = new FeatureTreeItem
            {
                Parent = i_Parent,
                FeatureType = i_FeatureTreeNode.FeatureType,
                FeatureID = i_FeatureTreeNode.FeatureID,
                IsSelected = i_FeatureTreeNode.IsSelected
            };

            // Expands only the immediate parent of a selected node; a grandparent is expanded only
            // if the parent is itself selected.
            if (featureItem.IsSelected && i_Parent != null)
            {
                i_Parent.IsExpanded = true;
            }
            // The saved selection order is copied as is, not recomputed from the tree.
            featureItem.SelectedIndex = i_FeatureTreeNode.SelectedIndex;
            if(i_FeatureTreeNode.Children != null && i_FeatureTreeNode.Children.Count > 0)
            {
                foreach (var child in i_FeatureTreeNode.Children)
                {
                    var childItem = CreateFeatureItem(child, featureItem);
                    featureItem.Children.Add(childItem);
                }
            }  
            return featureItem;
        }
        /// <summary>
        /// Casts each int to DimensionInfoFormatType in the given order and hands the whole list to
        /// the edit view model in one call.
        /// </summary>
        public void PopulateDimensionInfoFormats(List<int> formats)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                List<DimensionInfoFormatType> formatList = new List<DimensionInfoFormatType>();
                foreach (var item in formats)
                {
                    DimensionInfoFormatType formatType = (DimensionInfoFormatType)item;
                    formatList.Add(formatType);
                }
                _DimensionInfoEditViewModel.PopulateFormats(formatList);
            });
        }
        /// <summary>
        /// Any nonzero value shows the info, so 2 and -1 both give true.
        /// </summary>
        public void SetDimensionInforDisplay(int i_IsDisplay)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                MainWindowModel.IsDisplay = i_IsDisplay != 0;
            });
        }
        /// <summary>
        /// First throws InvalidOperationException if no option in LocalSizeOptions matches the cast
        /// value; the setters below that use First behave the same way for their own lists.
        /// </summary>
        public void SetLocalSizeOption(int inLocalSizeOption)
        {
            InvokeWithoutRaisingEvent(() => {
                MainWindowModel.SelectedLocalSizeOption = MainWindowModel.LocalSizeOptions.First(i_Output => i_Output.Option == (LocalSizeOption)inLocalSizeOption);
            });
        }
        
        public void SetNominal(string nominal)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                _SizePreviewViewModel.Nominal = nominal;
            });  
        }
        public void SetRangeLimit(string rangeLimit)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                _SizePreviewViewModel.RangeLimit = rangeLimit;
            });  
        }
        public void SetTolerance(int upperOrLower, string tolerance)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                // 0 selects the upper limit and 1 the lower. Any other value changes nothing. The
                // signed text is split into the limit and its sign.
                if (upperOrLower == 0)
                {
                    _SizePreviewViewModel.SetUpperLimit(tolerance);
                }
                else if (upperOrLower == 1)
                {
                    _SizePreviewViewModel.SetLowerLimit(tolerance);
                }
            });        
        }

        /// <summary>
        /// Null, empty or whitespace text clears the result. A level that is not a defined
        /// ValidationResultType falls back to Info, so 99 becomes Info.
        /// </summary>
        public void SetValidationResult(string result, int level)
        {
            MainWindowModel.ValidationResult = string.IsNullOrWhiteSpace(result)
                ? null
                : new ValidationResult
                {
                    Content = result,
                    Type =
                        Enum.IsDefined(typeof(ValidationResultType),
                            level)
                            ? (ValidationResultType) level
                            : ValidationResultType.Info
                };
        }

        /// <summary>
        /// Builds the modifier argument and sends it as a mediator message: 0 targets the upper
        /// preview, 1 the lower, and any other value builds the argument but sends nothing.
        /// </summary>
        public void UpdatePreviewModifiers(int upperOrLower, List<int> Modifiers, string potionLength, string betweenFrom, string betweenTo)
        {
            UpdateModidierArg arg = new UpdateModidierArg();
            foreach (var item in Modifiers)
            {
                SizeSymbol symbol = (SizeSymbol)item;
                arg.SizeSymbols.Add(symbol);
            }  
            arg.Length = potionLength;
            arg.BetweenFroom = betweenFrom;
            arg.BetweenTo = betweenTo;
            // The argument is already filled in at this point, so a value that is neither 0 nor 1
            // only skips the notification.
            if (upperOrLower == 0)
            {
                DynamicViewModelBase.Mediator.NotifyColleagues(Messages.UpdatePreviewUpperModidiers, arg);
            }
            else if(upperOrLower == 1)
            {
                DynamicViewModelBase.Mediator.NotifyColleagues(Messages.UpdatePreviewLowerModidiers, arg);
            }
        }
        /// <summary>
        /// Same argument as UpdatePreviewModifiers, but sent to the upper or lower modifier editor
        /// and built inside InvokeWithoutRaisingEvent.
        /// </summary>
        public void UpdateModifierEditor(int upperOrLower, List<int> Modifiers, string potionLength, string betweenFrom, string betweenTo)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                UpdateModidierArg arg = new UpdateModidierArg();
                foreach (var item in Modifiers)
                {
                    SizeSymbol symbol = (SizeSymbol)item;
                    arg.SizeSymbols.Add(symbol);
                }
                arg.Length = potionLength;
                arg.BetweenFroom = betweenFrom;
                arg.BetweenTo = betweenTo;
                if (upperOrLower == 0)
                {
                    DynamicViewModelBase.Mediator.NotifyColleagues(Messages.UpdateUpperModifierEditor, arg);
                }
                else if (upperOrLower == 1)
                {
                    DynamicViewModelBase.Mediator.NotifyColleagues(Messages.UpdateLowerModifierEditor, arg);
                }
            });
        }
        /// <summary>
        /// Casts the int straight to SizeShape with no range check.
        /// </summary>
        public void UpdatePreviewDiameterSymbol(int sizeShape)
        {
            _SizePreviewViewModel.SizeShape = (SizeShape)sizeShape;
        }
        public void SetID(string sizeID)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                MainWindowModel.ID = sizeID;
            });
        }
        /// <summary>
        /// Replaces the standard selection with the matching entry of StandardTypes;
        /// PopulateFeatureList reads this selection to decide whether spheres are listed.
        /// </summary>
        public void SetStandardType(int standardType)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                MainWindowModel.SelectedStandardType = MainWindowModel.StandardTypes.First(i_StandardType => i_StandardType.Standard == (StandardType)standardType);
            });
        }
        public void SetUnitType(int unit)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                MainWindowModel.SelectedUnit = MainWindowModel.Units.First(i_Unit => i_Unit.UnitType == (UnitType)unit);
            });        
        }
        public void SetOutputType(int outputType)
        {
            InvokeWithoutRaisingEvent(() =>
            {               
                MainWindowModel.SelectedOutput = MainWindowModel.OutPuts.First(i_Output => i_Output.OutputType == (OutputType)outputType);
            });

        }

        public void SetToleranceSpecificationMode(int toleranceSpecificationMode)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                MainWindowModel.SelectedToleranceSpecificationMode = MainWindowModel.ToleranceSpecificationModes.First(i_Mode => i_Mode.Mode == (ToleranceSpecificationMode)toleranceSpecificationMode);
            });
        }

        public void SetToleranceCode(string toleranceCode)
        {
            InvokeWithoutRaisingEvent(() => { _SizePreviewViewModel.ToleranceCode = toleranceCode; });
        }

        /// <summary>
        /// Each callback below is null until the host assigns it.
        /// </summary>
        public Action<string> FeatureSelectedEvent { get; set; }

        public Action<string> FeatureUnSelectedEvent { get; set; }

        public Action DialogOkEvent { get; set; }

        public Action DialogCancelEvent { get; set; }

        public Action<string> SizeNominalChangedEvent { get; set; }
        public Action<string> SizeRangeLimitChangedEvent { get; set; }
        public Action<ModifierChangedArg> ModifierChangedEvent { get; set; }
        public Action<ToleranceChangedArg> ToleranceChangedEvent { get; set; }

        public Action<string> PortionLengthChangedEvent { get; set; }
        public Action<string> SizeIDChangedEvent { get; set; }

        public Action<StandardType> StandardChangedEvent { get; set; }
        public Action<UnitType> UnitChangedEvent { get; set; }
        public Action<OutputType> OutputChangedEvent { get; set; }
        public Action<ToleranceSpecificationMode> ToleranceSpecificationModeChangedEvent { get; set; }
        public Action<LocalSizeOption> LocalSizeOptionChangedEvent { get; set; }
        public Action<string> ToleranceCodeChangedEvent { get; set; }
        public Action DimensionInfoEditEvent { get; set; }
        public Action<List<int>> DimensionInfoChangedEvent { get; set; }
        public Action<int> DimensionInfoDisplayChangedEvent { get; set; }
        public Action<List<int>> DimensionInfoDefaultEvent { get; set; }
        /// <summary>
        /// Reports to the base class that this dialog is not modal.
        /// </summary>
        protected override bool IsModalDialog()
        {
            return false;
        }

        /// <summary>
        /// Each call replaces MainWindowModel with a new view model carrying the edit-mode flag and
        /// returns a new view bound to it.
        /// </summary>
        protected override Window GetMainWindow(bool i_IsEditMode)
        {
            // Registers this service as Extensions.ViewService before the view model and view are
            // created.
            Extensions.ViewService = this;
            MainWindowModel = new ToleranceCommandViewModel() { InEditMode = i_IsEditMode };
            return new Views.ToleranceCommandView(MainWindowModel);
        }
    }
}
