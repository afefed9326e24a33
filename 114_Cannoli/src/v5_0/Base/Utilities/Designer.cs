/*
 * Reports whether code is running under a designer, so callers can skip runtime-only work. The
 * answer is computed on first read and cached in a nullable flag.
 */
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Windows;

namespace Cannoli.v5_0.Base.Utilities
   {
    public static class Designer
       {
        private static bool? _isInDesignMode;
        public static bool IsInDesignModeStatic
           {
            get
                {
                if (_isInDesignMode == null)
                    {
                    var prop = DesignerProperties.IsInDesignModeProperty;
                    // Reads the default value registered for FrameworkElement on the design-mode
                    // property, which needs no element instance.
                    _isInDesignMode = (bool) DependencyPropertyDescriptor
                                                .FromProperty(prop,
                                                              typeof (FrameworkElement))
                                                .Metadata.DefaultValue;

                    // The process-name prefix check runs only when the metadata says false, and
                    // the ordinal comparison is case-sensitive.
                    if (!_isInDesignMode.Value &&
                        Process.GetCurrentProcess().ProcessName.StartsWith("devenv",
                                                                           StringComparison.Ordinal))
                        {
                        _isInDesignMode = true;
                        }
                    }

                return _isInDesignMode.Value;
                }
           }
       }
   }
