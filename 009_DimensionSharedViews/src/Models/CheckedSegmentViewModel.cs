/*
 * Keeps a list of tickable segment entries and a summary Text of the ticked ones. AddSegment wraps
 * each segment in a CheckedComboBoxItem whose tick callback runs the caller's action and then
 * rebuilds Text. RemoveCheckedSegment drops a segment's entry and rebuilds Text as well.
 * GetCheckedIndexList returns the raw Index values of the ticked entries.
 */
using DimensionSharedViews.Controls;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Text;

namespace DimensionSharedViews.Models
{
    public class CheckedSegmentViewModel : NotifyPropertyViewModel
    {
        public CheckedSegmentViewModel()
        {
            CheckedSegments = new ObservableCollection<CheckedComboBoxItem>();
        }

        #region Props
        /// <summary>
        /// 체크된 세그먼트들
        /// </summary>
        public ObservableCollection<CheckedComboBoxItem> CheckedSegments
        {
            get => Get<ObservableCollection<CheckedComboBoxItem>>();
            set => Set(value);
        }
        /// <summary>
        /// 세그먼트 텍스트
        /// </summary>
        public string Text
        {
            get => Get<string>();
            set => Set(value);
        }
        #endregion

        #region Method
        public List<int> GetCheckedIndexList()
        {
            // Returns each Index as it was stored (the number given to AddSegment), not the
            // one-based form shown in Text.
            return CheckedSegments.Where(s => s.IsChecked).Select(s => s.Index).ToList();
        }

        public void AddSegment(FeatCtrlFrameSegment inSegment, int inNumber, Action inIsCheckedChanged)
        {
            // 세그먼트 선택 표시를 위한 객체 생성
            CheckedComboBoxItem item = new CheckedComboBoxItem()
            {
                IsChecked = false,
                Object = inSegment,
                Title = "SEGMENT_" + inNumber.ToString(),
                Index = inNumber,
            };
            // The caller's action runs before Text is rebuilt, so during that action Text still
            // shows the previous selection.
            item.IsCheckedChanged = (inVal) => 
            {
                inIsCheckedChanged.Invoke();
                this.Text = this.GetText();
            };
            CheckedSegments.Add(item);
        }

        public void RemoveCheckedSegment(FeatCtrlFrameSegment inSegmentToDelete)
        {
            // Matches the wrapped segment with Equals and removes only the first match; if no
            // entry matches, the list and Text stay unchanged.
            var toDelete = CheckedSegments.FirstOrDefault(seg => seg.Object.Equals(inSegmentToDelete));
            if (toDelete != null)
            {
                CheckedSegments.Remove(toDelete);
                this.Text = this.GetText();
            }
        }

        private string GetText()
        {
            StringBuilder sb = new StringBuilder();
            foreach (var item in CheckedSegments.Where(i_Dof => i_Dof.IsChecked))
            {
                // For example, ticked indices 0 and 2 give "1;3;", which is trimmed to "1;3"; an
                // entry whose Index is -1 shows its Title instead of a number.
                sb.Append(item.Index == -1 ? item.Title : (item.Index + 1).ToString()).Append(";");
            }
            // Removes the trailing ";". When nothing is ticked, sb stays empty and Text becomes
            // the empty string.
            if (sb.Length > 1)
            {
                sb.Remove(sb.Length - 1, 1);
            }
                
            return sb.ToString();
        }
        #endregion
    }
}
