/*
 * Process step codes. None is -1, and _1 and _2 take the values 0 and 1.
 */
using System.Xml.Serialization;

namespace PcdQdas_ObjectLibrary
{
    public enum ProcessStepEnum
    {
        None = -1,
        _1,
        _2,
        F,
        P,
        T
    }

}
