/*
 * Extension helpers for the SDK container and its files. They unwrap nested exceptions and run an
 * action over the container collection that holds items of a requested adapter or view type. They
 * also find embedded static content views by container id, do case-insensitive regex replacement,
 * and decide whether an application can open a file. The file check tries the application's own
 * check first, then a composite file's children, then file-extension matching.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using IO = System.IO;

using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Notification;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Sdk.v1_0.Adapter.View.Embedded;

namespace Honeycomb.Sdk.v1_0
{
  public static class Utility
  {
    /// <summary>
    /// Recurses down the InnerException chain and returns the last link; for A wrapping B wrapping
    /// C it returns C, and an exception with no inner one returns itself.
    /// </summary>
    public static Exception GetInnermostException(this Exception i_Exception)
    {
      return i_Exception.InnerException != null ? i_Exception.InnerException.GetInnermostException() : i_Exception;
    }

    #region Enumerable extentions for Honeycomb Modules

    /// <summary>
    /// Runs the action on every item right away and returns the same sequence; enumerating the
    /// returned value again walks the source a second time.
    /// </summary>
    private static IEnumerable<T> ForEach<T>(this IEnumerable<T> i_Array, Action<T> i_Action)
    {
      foreach (T item in i_Array)
        i_Action(item);

      return i_Array;
    }

    /// <summary>
    /// Awaits each action before starting the next, so the actions run strictly one at a time in
    /// sequence order.
    /// </summary>
    public static async Task ForEachAsync<T>(this IEnumerable<T> i_Enumerable, Func<T, Task> i_Action)
    {
      foreach (var item in i_Enumerable)
      {
        await i_Action(item);
      }
    }

    /// <summary>
    /// Only the first interface that T is assignable to is used, in the order application,
    /// notification, adapter view, view, service, security. When T matches none, the result is null
    /// rather than a task, so check it before awaiting.
    /// </summary>
    public static Task ForEachAsync<T>(this IHoneycombContainer i_Container, Func<T, Task> i_Action)
    {
      #region Builtin
      if (typeof(IAdapterApplication).IsAssignableFrom(typeof(T)))
      {
        var list = i_Container.Applications.OfType<T>();
        return list.ForEachAsync(i_Action);
      }
      if (typeof(IAdapterNotification).IsAssignableFrom(typeof(T)))
      {
        var list = i_Container.NotificationServices.OfType<T>();
        return list.ForEachAsync(i_Action);
      }
      if (typeof(IAdapterView).IsAssignableFrom(typeof(T)))
      {
        var list = i_Container.Views.OfType<T>();
        return list.ForEachAsync(i_Action);
      }
      if (typeof(IView).IsAssignableFrom(typeof(T)))
      {
        // Inner views are gathered by flattening the Views of every adapter view in the container.
        var list = i_Container.Views.SelectMany(i_AdapterView => i_AdapterView.Views).OfType<T>();
        return list.ForEachAsync(i_Action);
      }
      if (typeof(IAdapterService).IsAssignableFrom(typeof(T)))
      {
        var list = i_Container.Services.OfType<T>();
        return list.ForEachAsync(i_Action);
      }
      if (typeof(IAdapterSecurity).IsAssignableFrom(typeof(T)))
      {
        var list = i_Container.Securities.OfType<T>();
        return list.ForEachAsync(i_Action);
      }

      #endregion

      return default(Task);
    }

    /// <summary>
    /// Unlike ForEachAsync, these are independent checks, so a T assignable to several interfaces
    /// is visited in each matching collection; a T matching none does nothing.
    /// </summary>
    public static void ForEach<T>(this IHoneycombContainer i_Container, Action<T> i_Action)
    {
      #region Builtin
      if (typeof(IAdapterApplication).IsAssignableFrom(typeof(T)))
      {
        i_Container.Applications.OfType<T>().ForEach(i_Action);
      }
      if (typeof(IAdapterNotification).IsAssignableFrom(typeof(T)))
      {
        i_Container.NotificationServices.OfType<T>().ForEach(i_Action);
      }
      if (typeof(IAdapterView).IsAssignableFrom(typeof(T)))
      {
        i_Container.Views.OfType<T>().ForEach(i_Action);
      }
      if (typeof(IView).IsAssignableFrom(typeof(T)))
      {
        i_Container.Views.ForEach(x => x.Views.OfType<T>().ForEach(i_Action));
      }
      if (typeof(IAdapterService).IsAssignableFrom(typeof(T)))
      {
        i_Container.Services.OfType<T>().ForEach(i_Action);
      }
      if (typeof(IAdapterSecurity).IsAssignableFrom(typeof(T)))
      {
        i_Container.Securities.OfType<T>().ForEach(i_Action);
      }

      #endregion
    }

    /// <summary>
    /// Returns an empty list when Adapters is null, empty or has no IAdapterView. Otherwise the
    /// result is lazy and matches ids by exact, case-sensitive comparison.
    /// </summary>
    public static IEnumerable<IEmbeddedStaticContentView> GetEmbeddedContentViewsOfId(this IHoneycombContainer i_Container, string i_EmbeddedContainerViewId)
    {
      if (i_Container.Adapters == null || !i_Container.Adapters.Any() || !i_Container.Adapters.OfType<IAdapterView>().Any()) return new List<IEmbeddedStaticContentView>();
      
      return i_Container.Views.SelectMany(i_X => i_X.Views).OfType<IEmbeddedStaticContentView>().Where(i_T => i_T.EmbeddedContainerViewId == i_EmbeddedContainerViewId);
    }
    #endregion

    /// <summary>
    /// i_From is a regex pattern, not literal text, and i_To may use substitutions such as $1;
    /// ReplaceInsensitive("A.b", ".", "-") gives "---".
    /// </summary>
    public static string ReplaceInsensitive(this string i_Str, string i_From, string i_To)
    {
      i_Str = Regex.Replace(i_Str, i_From, i_To, RegexOptions.IgnoreCase);
      return i_Str;
    }

    public static bool IsFileTypeSupported(this IAdapterApplication i_Application, IFile i_File)
    {
      if (i_File == null)
        return false;

      #region Override

      // An application with its own check decides alone, and its answer is returned even when
      // false.
      if (i_Application is IApplicationFileSupported application)
        return application.IsFileTypeSupported(i_File);

      if (i_File is IFileItems file)
      {
        foreach (var item in file.FileItems)
        {
          // Skips a composite that lists itself, which would otherwise recurse forever.
          if (file == item)
            continue;

          // A child counts only when it shares the parent's category (CAD, inspection plan or
          // measurement routine) and is itself supported; otherwise the code falls through to
          // extension matching.
          if (i_File is IFileCAD && item is IFileCAD && IsFileTypeSupported(i_Application, item))
            return true;
          if (i_File is IFileInspectionPlan && item is IFileInspectionPlan && IsFileTypeSupported(i_Application, item))
            return true;
          if (i_File is IFileMeasurementRoutine && item is IFileMeasurementRoutine && IsFileTypeSupported(i_Application, item))
            return true;

        }
      }

      #endregion

      var supportedExts = i_Application.SupportedFileTypes;
      if (supportedExts == null || supportedExts.Count == 0)
        return false;

      var listExts = i_File.FileNames;
      if (listExts == null || listExts.Count == 0)
        return false;

      // GetExtension keeps the leading dot, so entries must read like ".cad". Every file name must
      // match some entry, ignoring case: with {".cad"}, "a.CAD" and "b.cad" give true, and adding
      // "c.txt" gives false.
      var exts = listExts.Select(IO.Path.GetExtension);
      return exts.All(i_Ext => supportedExts.Any(i_X => i_X.ToLower().Equals(i_Ext.ToLower())));
    }
  }
}
