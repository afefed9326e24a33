using Newtonsoft.Json;

namespace Internal.Schema.V1009
{
	/// <summary>
	/// A change notification whose id is parsed into type T, such as a ref type with a string
	/// constructor or a Guid.
	/// </summary>
	public class Change<T>
	{
		public bool IsDelete { get; }
		public T Id { get; }
		public string Rev { get; }

		public Change(bool isDelete, string id, string rev)
		{
			IsDelete = isDelete;

			// Use trick of adding and removing quotes to JSON string to deserialize a non-object id type.
			string lit = $"\"{id}\"";
			// Wrapping the id in quotes makes it a JSON string literal. An id holding a quote or a
			// backslash gives bad JSON and this throws.
			Id = JsonConvert.DeserializeObject<T>(lit);
			Rev = rev;
		}
	}
}
