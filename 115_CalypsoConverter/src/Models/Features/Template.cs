/*
 * Holds a template feature string and its creation method; the copy constructor copies both and
 * needs a non-null source.
 */
using CalypsoConverter.Services;using System;

namespace CalypsoConverter.Models.Features
{
    public class Template
    {
        public string Feature { get; set; }

        public CreationMethod CreationMethod { get; set; }

        public Template()
        {

        }

        public Template(Template template)
        {
            this.Feature = template.Feature;
            this.CreationMethod = template.CreationMethod;
        }
    }
}
