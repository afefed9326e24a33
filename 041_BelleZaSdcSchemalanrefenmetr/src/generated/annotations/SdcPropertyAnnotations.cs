// Design annotations that the generated characteristic interfaces carry on their properties: they
// record where a property's name, label and description come from and which design property it
// shows. They are metadata only.
using System;

namespace BelleZa.SdcSchema.lanrefen.generated.annotations
{
    [AttributeUsage(AttributeTargets.Property, AllowMultiple = true)]
    public sealed class SdcContainedPropertiesAttribute : Attribute
    {
        public SdcContainedPropertiesAttribute(string NameTrack, string LabelTrack, string GroupedTypesTrack,
                                               string DescriptionTrack, string DefinedInRef)
        {
            this.NameTrack = NameTrack;
            this.LabelTrack = LabelTrack;
            this.GroupedTypesTrack = GroupedTypesTrack;
            this.DescriptionTrack = DescriptionTrack;
            this.DefinedInRef = DefinedInRef;
        }

        public string NameTrack { get; }
        public string LabelTrack { get; }
        public string GroupedTypesTrack { get; }
        public string DescriptionTrack { get; }
        public string DefinedInRef { get; }
    }

    [AttributeUsage(AttributeTargets.Property)]
    public sealed class SdcDesignPropertyAttribute : Attribute
    {
        public SdcDesignPropertyAttribute(string DesignProperty) => this.DesignProperty = DesignProperty;

        public string DesignProperty { get; }
    }
}
