/*
 * Holds one product entry with its name, description and numeric id.
 */
namespace WELDETRO
{
    public class QDASProduct
    {
        public string name { get; set; }
        public string description { get; set; }
        public int id { get; set; }
    }
}
