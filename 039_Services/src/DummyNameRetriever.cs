namespace Services
{
    /// <summary>
    /// Never shows the user any windows.  Always gives back the same new name:  "New Group".
    /// </summary>
    public class DummyNameRetriever : IGroupNameRetriever
    {
        string nameToGive = "New Group";

        public DummyNameRetriever()
        {

        }

        /// <summary>
        /// Lets tests supply any fixed name, including one that is reserved or already exists.
        /// </summary>
        public DummyNameRetriever(string nameToGive)
        {
            this.nameToGive = nameToGive;
        }

        /// <summary>
        /// Ignores the incoming name and never fails, so callers get the same name on every call.
        /// </summary>
        public GroupNameRetrievalStatus GetNewGroupName(ref string groupName)
        {
            groupName = nameToGive;
            return GroupNameRetrievalStatus.SUCCESS;
        }
    }
}
