// Stand-in for the measuring host's command member _ID (the command's ID under its hidden default name), which
// 095_Alignment's Step3c reads (added for 095).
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
