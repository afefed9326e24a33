/*
 * Tests StrategyRepositoryWrapper over an XML repository in a fresh temporary folder, with a
 * scripted retriever supplying group names and Dialogs answering the message boxes. The
 * constructor points the settings variable and ArgumentListInfo at that folder, writes the factory
 * defaults and makes them read-only; Dispose clears that flag so the folder can be deleted. The
 * tests cover saving under valid, invalid, duplicate and reserved names, deleting after
 * confirmation, the modified flags, and the real input-box retriever.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using ConfigServerInterface;
using Core;
using Xunit;

namespace Services.Tests
{
    public class StrategyRepositoryWrapperTests : IDisposable
    {
        /// <summary>
        /// Plays the user's part in naming a group: it hands back Name with Status and counts its
        /// calls in Asked.
        /// </summary>
        private class Retriever : IGroupNameRetriever
        {
            public string Name;
            public GroupNameRetrievalStatus Status = GroupNameRetrievalStatus.SUCCESS;
            public int Asked;

            public GroupNameRetrievalStatus GetNewGroupName(ref string groupName)
            {
                Asked++;
                groupName = Name;
                return Status;
            }
        }

        private readonly string _dir;
        private readonly StrategyRepositoryXml _repo;
        private readonly Retriever _retriever = new Retriever();
        private readonly StrategyRepositoryWrapper _wrapper;

        public StrategyRepositoryWrapperTests()
        {
            _dir = Path.Combine(Path.GetTempPath(), "StrategyRepositoryWrapperTests-" + Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;
            Directory.CreateDirectory(_dir);
            Environment.SetEnvironmentVariable("PCDMIS_SETTINGS_DIR", Path.Combine(_dir, "settings"));
            // These are static, so each test instance sets them again for its own folder.
            ArgumentListInfo.PathXmlData = "DataPath:" + _dir;
            ArgumentListInfo.Version = "Version:test";
            _repo = new StrategyRepositoryXml();
            _wrapper = new StrategyRepositoryWrapper(_repo, _retriever, "Factory Defaults");
            // The factory defaults (as RecreateDefaultFile: writes them) are read-only, hence reserved.
            _wrapper.CreateDefaultStrategiesFile();
            File.SetAttributes(_dir + "Factory Defaults.MSExml", FileAttributes.ReadOnly);
        }

        public void Dispose()
        {
            File.SetAttributes(_dir + "Factory Defaults.MSExml", FileAttributes.Normal);
            Directory.Delete(_dir, true);
        }

        [Fact]
        public void AnInvalidNameAsksTheRetrieverAndADuplicateAsksToOverwrite()
        {
            var data = _wrapper.GetStrategies("Factory Defaults");
            // A valid new name is saved as given without asking the retriever.
            Assert.Equal("Mine", _wrapper.SaveStrategies(data, "Mine"));
            Assert.Equal(0, _retriever.Asked);

            _retriever.Name = "mine";
            // A space is not a valid name, so the retriever is asked and gives mine, which differs
            // only in case from the saved Mine; answering No to the overwrite question makes the
            // save return null.
            Dialogs.Answer(f => Dialogs.Click(f, "No"));
            Assert.Null(_wrapper.SaveStrategies(data, " "));
            Assert.Equal(1, _retriever.Asked);

            // Answering Yes overwrites and returns the name the retriever gave.
            Dialogs.Answer(f => Dialogs.Click(f, "Yes"));
            Assert.Equal("mine", _wrapper.SaveStrategies(data, " "));

            _retriever.Status = GroupNameRetrievalStatus.Cancelled;
            // A cancelled prompt ends the save with null, here reached from an empty name.
            Assert.Null(_wrapper.SaveStrategies(data, ""));
        }

        [Fact]
        public void ReservedNamesAreRefused()
        {
            Assert.True(_wrapper.IsReservedGroupName("Factory Defaults"));
            // The reserved check is case-sensitive.
            Assert.False(_wrapper.IsReservedGroupName("factory defaults"));
            _retriever.Name = "Factory Defaults";
            // The retriever offers only the reserved name again, so after OK closes the message
            // the save gives up with null.
            Dialogs.Answer(f => Dialogs.Click(f, "OK"));
            Assert.Null(_wrapper.SaveStrategies(_wrapper.GetStrategies("Factory Defaults"), "Factory Defaults"));
            // With only the read-only defaults present, no group is editable.
            Assert.Empty(_wrapper.GetEditableGroupNames());
        }

        [Fact]
        public void DeleteAsksFirst()
        {
            _wrapper.SaveStrategies(_wrapper.GetStrategies("Factory Defaults"), "Mine");
            Dialogs.Answer(f => Dialogs.Click(f, "No"));
            Assert.False(_wrapper.DeleteGroup("Mine"));
            Dialogs.Answer(f => Dialogs.Click(f, "Yes"));
            Assert.True(_wrapper.DeleteGroup("Mine"));
            // After the delete only the defaults group is left.
            Assert.Equal(new[] { "Factory Defaults" }, _wrapper.GetGroupNames());
        }

        [Fact]
        public void ModifiedFlags()
        {
            var all = _wrapper.GetStrategies("Factory Defaults")._allStrategies;
            Assert.False(_wrapper.AStrategyIsModified(all));
            all[3].IsModified = true;
            // Setting one flag is enough for AStrategyIsModified to report true;
            // ClearAStrategyIsModified resets it.
            Assert.True(_wrapper.AStrategyIsModified(all));
            _wrapper.ClearAStrategyIsModified(all);
            Assert.False(_wrapper.AStrategyIsModified(all));
        }

        [Fact]
        public void ThePromptGivesTheTypedName()
        {
            // Single expects exactly one text box in the prompt; the typed name must come back
            // through the ref argument.
            Dialogs.Answer(f => { Dialogs.AllControls(f).OfType<TextBox>().Single().Text = "Group A"; Dialogs.Click(f, "OK"); });
            string name = "";
            Assert.Equal(GroupNameRetrievalStatus.SUCCESS, new InputBoxNameRetriever().GetNewGroupName(ref name));
            Assert.Equal("Group A", name);

            Dialogs.Answer(f => Dialogs.Click(f, "Cancel"));
            // Cancel gives Cancelled status; name still holds the earlier result when the call is
            // made.
            Assert.Equal(GroupNameRetrievalStatus.Cancelled, new InputBoxNameRetriever().GetNewGroupName(ref name));
        }
    }
}
