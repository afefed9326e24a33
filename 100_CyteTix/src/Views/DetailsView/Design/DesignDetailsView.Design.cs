/*
 * Design-time view model for the details view: it adds nothing to DetailsViewModel and uses the
 * parameterless base constructor, so no container or commands are injected.
 */
using System.Xml.Serialization;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using CyteTix.Models;
using CyteTix.Services;
using CyteTix.Interfaces;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;

namespace CyteTix.Views.DetailsView.Design
{
    public class DesignDetailsViewModel : DetailsViewModel
    {
        public DesignDetailsViewModel() : base(){ }
    }
}
