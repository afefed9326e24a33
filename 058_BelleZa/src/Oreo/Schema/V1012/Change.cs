/*
 * Describes one change to an item: whether it is a delete, its revision, and its id converted to
 * T.
 */
using BelleZa.SdcSchema.lanrefen;

namespace Oreo.Schema.V1012
{
    public class Change<T>
    {
        public bool IsDelete { get; }

        public T Id { get; }

        public string Rev { get; }

        public Change(bool isDelete, string id, string rev)
        {
            IsDelete = isDelete;
            // Quotes the id so that it is parsed as a JSON string, through whatever converter T
            // uses.
            Id = JsonConvert.DeserializeObject<T>($"\"{id}\"");
            Rev = rev;
        }
    }
}
