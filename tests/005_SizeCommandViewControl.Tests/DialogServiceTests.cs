/*
 * Exercises the size dialog's DialogService singleton without opening its window. JSON from the
 * host fills its feature tree and limits, and picks made in the view models flow back through the
 * service's event delegates. DialogService.Instance is one shared object, so a tree, handler or
 * limit set by one test stays for the next unless it is replaced. That is why the last test clears
 * its handler.
 */
using System.Collections.Generic;
using SizeCommandViewControl.Services;
using SizeCommandViewControl.ViewModels;
using Xunit;

namespace SizeCommandViewControl.Tests
{
    /// <summary>
    /// The host pushes the size dialog's feature tree (JSON) and limits; a picked feature goes back as JSON. The
    /// window (WPF) is not opened: the service's own view models are used.
    /// </summary>
    public class DialogServiceTests
    {
        [Fact]
        public void FeatureTreeFromJson_AndAPickedChildGoesBackWithItsParent()
        {
            var service = DialogService.Instance;
            var picked = new List<string>();
            // The handler is assigned rather than added, so it replaces any earlier one.
            service.FeatureSelectedEvent = json => picked.Add(json);

            service.PopulateFeatures(@"[
                {""UniqueID"": 1, ""FeatureType"": 0, ""FeatureID"": ""SET1"", ""IsSelected"": false, ""Children"": [
                    {""UniqueID"": 2, ""FeatureType"": 0, ""FeatureID"": ""CIR1"", ""IsSelected"": true, ""SelectedIndex"": 1},
                    {""UniqueID"": 3, ""FeatureType"": 0, ""FeatureID"": ""CIR2"", ""IsSelected"": false}]},
                {""UniqueID"": 4, ""FeatureType"": 0, ""FeatureID"": ""CYL1"", ""IsSelected"": false}]");

            // There are two roots: SET1, with children CIR1 and CIR2, and CYL1.
            var tree = service.GetFeatureTreeViewModel().FeatureList;
            Assert.Equal(2, tree.Count);
            Assert.Equal(new[] { "CIR1", "CIR2" }, new[] { tree[0].Children[0].FeatureID, tree[0].Children[1].FeatureID });
            Assert.True(tree[0].IsExpanded);
            // Each child holds a reference to its parent view model, and that reference supplies
            // the nested ParentFeature in the JSON below.
            Assert.Same(tree[0], tree[0].Children[1].Parent);
            // Loading a tree that already marks CIR1 as selected raises no pick.
            Assert.Empty(picked);

            // Each pick sends the feature's id with its ancestors nested in ParentFeature, ending
            // in null at a root.
            tree[0].Children[1].IsSelected = true;
            tree[1].IsSelected = true;
            Assert.Equal(new[]
            {
                @"{""FeatureID"":""CIR2"",""ParentFeature"":{""FeatureID"":""SET1"",""ParentFeature"":null}}",
                @"{""FeatureID"":""CYL1"",""ParentFeature"":null}",
            }, picked);
        }

        [Fact]
        public void AHostSelectionCountsAFeaturePickedTwoLevelsBelowAnUnselectedItem()
        {
            var service = DialogService.Instance;
            // This call replaces the tree left in the shared instance by the earlier test.
            service.PopulateFeatures(@"[
                {""UniqueID"": 1, ""FeatureType"": 0, ""FeatureID"": ""SET1"", ""IsSelected"": false, ""Children"": [
                    {""UniqueID"": 2, ""FeatureType"": 0, ""FeatureID"": ""SET2"", ""IsSelected"": false, ""Children"": [
                        {""UniqueID"": 3, ""FeatureType"": 0, ""FeatureID"": ""CIR1"", ""IsSelected"": true, ""SelectedIndex"": 1}]}]},
                {""UniqueID"": 4, ""FeatureType"": 0, ""FeatureID"": ""CYL1"", ""IsSelected"": false}]");

            // CIR1, two levels below the unselected SET1, already holds index 1, so the host's
            // selection of CYL1 gets index 2.
            service.SelectFeature("CYL1");

            Assert.Equal(2, service.GetFeatureTreeViewModel().FeatureList[1].SelectedIndex);
        }

        [Fact]
        public void HostLimits_AreSplitIntoValueAndSign()
        {
            var service = DialogService.Instance;
            var preview = service.GetSizePreviewViewModel();

            // Index 0 sets the upper limit and index 1 the lower. A leading sign is split off into
            // the sign property.
            service.SetTolerance(0, "+0.1");
            service.SetTolerance(1, "-0.05");
            Assert.Equal("0.1", preview.UpperLimit);
            Assert.Equal(SignType.Plus, preview.UpperSign);
            Assert.Equal("0.05", preview.LowerLimit);
            Assert.Equal(SignType.Minus, preview.LowerSign);

            // Without a sign, the upper sign becomes Empty. Text that is not a number leaves the
            // lower limit null with an Empty sign.
            service.SetTolerance(0, "0.2");
            service.SetTolerance(1, "abc");
            Assert.Equal(SignType.Empty, preview.UpperSign);
            Assert.Null(preview.LowerLimit);
            Assert.Equal(SignType.Empty, preview.LowerSign);
        }

        [Fact]
        public void ResetChecksAutoAloneAndOkSendsIt()
        {
            var sent = new List<List<int>>();
            // Set on the shared instance and cleared at the end, so later tests do not add to this
            // list.
            DialogService.Instance.DimensionInfoChangedEvent = formats => sent.Add(formats);
            var edit = new DimensionInfoEditViewModel();
            edit.IsMeasuredChecked = true;

            // Reset leaves Auto checked and MeasuredIndex null even though Measured was checked.
            // OK then sends only Auto.
            edit.ResetCommand.Execute(null);
            edit.OkCommand.Execute(null);

            Assert.True(edit.IsAutoChecked);
            Assert.Null(edit.MeasuredIndex);
            // Only the last list sent is compared.
            Assert.Equal(new[] { (int)DimensionInfoFormatType.Auto }, sent[sent.Count - 1]);
            DialogService.Instance.DimensionInfoChangedEvent = null;
        }
    }
}
