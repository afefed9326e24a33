using System;
using System.Runtime.CompilerServices;

namespace Honeycomb.Sdk.v1_0.Adapter.View.Embedded
{
   /// <summary>
   /// Identifiers of the host's embedded views. Adapters refer to views by these strings, so the
   /// values must not change.
   /// </summary>
   public static class EmbeddedContainerViewIds
   {
      /// <summary>
      /// The backstage menu
      /// </summary>
      public static readonly String BackstageMenu = "ID_BackstageMenu";

      /// <summary>
      /// The start view
      /// </summary>
      public static readonly String StartView = "ID_StartView";

      /// <summary>
      /// The start service list
      /// </summary>
      public static readonly String StartLookupProviders = "ID_StartLookupProviders";

      /// <summary>
      /// The details view
      /// </summary>
      public static readonly String DetailsView = "ID_DetailsView";

      /// <summary>
      /// The measure view
      /// </summary>
      public static readonly String MeasureView = "ID_MeasureView";
   }
}
