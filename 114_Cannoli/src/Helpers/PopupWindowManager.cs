/*
 * Subclasses the v5_0 PopupWindowManager so that code using the Cannoli.Helpers name keeps
 * compiling, with only a warning.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using Cannoli.Models;

namespace Cannoli.Helpers
{
    [Obsolete("Use Cannoli.v5_0.Helpers.PopupWindowManager instead", false)]
    public class PopupWindowManager : Cannoli.v5_0.Helpers.PopupWindowManager
    {
        public PopupWindowManager()
            : base()
        {
        }
    }
}
