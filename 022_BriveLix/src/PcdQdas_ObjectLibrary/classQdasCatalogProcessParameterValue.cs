/*
 * One numbered process parameter entry; ReadFile fills Kxxx5, Kxxx6 and Kxxx7 from K4xx5, K4xx6
 * and K4xx7 lines that share the same number.
 */
namespace PcdQdas_ObjectLibrary
{
    public class classQdasCatalogProcessParameterValue
    {
        public int Number
        {
            get;
            set;
        }

        public string Kxxx5
        {
            get;
            set;
        }

        public string Kxxx6
        {
            get;
            set;
        }

        public string Kxxx7
        {
            get;
            set;
        }
    }
}
