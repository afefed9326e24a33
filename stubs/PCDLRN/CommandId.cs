// Stand-in for the measuring host's command member _ID (the command's ID under its hidden default name), which
// Alignment's Step3c reads.
namespace PCDLRN
{
    public partial class Command
    {
        public string _ID
        {
            get { return ID; }
        }
    }
}
