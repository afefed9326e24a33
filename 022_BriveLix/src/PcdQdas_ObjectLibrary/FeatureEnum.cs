/*
 * Eight single-letter feature codes, with None at -1 so C starts at 0.
 */
using System.Xml.Serialization;

namespace PcdQdas_ObjectLibrary
{
    public enum FeatureEnum
    {
        None = -1,
        C,
        D,
        G,
        H,
        S,
        P,
        Q,
        V
    }

}
