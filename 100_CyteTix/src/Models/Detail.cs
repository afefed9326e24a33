/*
 * A string Message property stored through the base model's Get/Set.
 */
using Cannoli.Base;

namespace CyteTix.Models
{
    public class Detail: SimpleModelBase
    {
        public string Message
{
            get => Get<string>();
            set => Set(value);
        }
    }
}
