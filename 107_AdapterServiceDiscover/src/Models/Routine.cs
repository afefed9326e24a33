/*
 * Carries one entry from the routine feed. DiscoveryNodes copies Title, Image, Description,
 * ServerPath, Tag, RoutineName and Scripting into a DiscoveryRoutineNode. The parameterless
 * constructor leaves every value null.
 */
namespace Adapter.Service.Discover.Models
{
    public class Routine
    {
        public string Image { get; set; }

        public string Title { get; set; }

        public string Description { get; set; }

        public string ServerPath { get; set; }

        public string Tag { get; set; }

        public string RoutineName { get; set; }

        public string Scripting { get; set; }

        public Routine()
        {
        }

        /// <summary>
        /// i_FileName is stored in RoutineName, which later becomes the node's FileName.
        /// </summary>
        public Routine(string i_Title, string i_Description, string i_ServerPath, string i_Image, string i_Tag, string i_FileName, string i_Scripting)
        {
            Title = i_Title;
            Description = i_Description;
            ServerPath = i_ServerPath;
            Image = i_Image;
            Tag = i_Tag;
            RoutineName = i_FileName;
            Scripting = i_Scripting;
        }
    }
}
