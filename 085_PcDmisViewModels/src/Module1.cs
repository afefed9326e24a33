/// <summary>
/// Bridges native structures to a managed string callback through a GCHandle kept in a
/// pointer-sized slot, and also supplies command-number filters, a tree-view hit test and a
/// search-text matcher. A slot goes through AllocCallbackHandle (a handle with a null target), then
/// SetManagedCallback, then GetManagedCallback or RaisePropertyChanged, and finally
/// FreeCallbackHandle, which zeroes the slot. IsHandledCommand builds on IsCommandInRangeA and
/// IsIgnoredCommand, and IsIgnoredCommand in turn includes IsSpecialCommand. The class keeps no
/// state of its own.
/// </summary>
internal class Module1
{
    static internal unsafe void RaisePropertyChanged (PcDmisViewModels.NativeInterop.OpaqueBlock8D *e, sbyte *propertyName)
    {
        System.Action<string> t;
        // The first pointer-sized field of e holds the address of the block whose first field is
        // the handle. Zero means no callback block is attached, so nothing is raised.
        ulong x = (ulong)(*((nint *)e));
        if (x != 0ul)
        {
            t = GetManagedCallback ((OpaqueBlock8A *)x);
            // A handle whose target is null yields a null delegate, for example after
            // AllocCallbackHandle and before SetManagedCallback.
            if (!((System.MulticastDelegate)t == (System.MulticastDelegate)null))
            {
                // propertyName is read as a null-terminated byte string and copied into a managed
                // string before the call.
                t(new string (propertyName));
            }
        }
    }

    [System.Security.SecuritySafeCritical]
    static internal unsafe System.Action<string> GetManagedCallback (OpaqueBlock8A *e)
    {
        nint t = new System.IntPtr(*((nint *)e));
        // The slot must hold a live handle from AllocCallbackHandle. If the target is not an
        // Action<string>, the cast on the next line throws.
        System.Runtime.InteropServices.GCHandle x = (System.Runtime.InteropServices.GCHandle)t;
        return (System.Action<string>)x.Target;
    }

    [System.Diagnostics.DebuggerStepThrough]
    [System.Security.SecurityCritical]
    static internal unsafe OpaqueBlock8A *SetManagedCallback (OpaqueBlock8A *e, System.Action<string> t)
    {
        nint x = new System.IntPtr(*((nint *)e));
        System.Runtime.InteropServices.GCHandle y = (System.Runtime.InteropServices.GCHandle)x;
        // The target is replaced in place, so the handle value in the slot, and any native copy of
        // it, stays valid.
        y.Target = (object)t;
        return e;
    }

    [System.Security.SecurityCritical]
    [System.Diagnostics.DebuggerStepThrough]
    static internal unsafe void FreeCallbackHandle (OpaqueBlock8A *e)
    {
        nint t = new System.IntPtr(*((nint *)e));
        System.Runtime.InteropServices.GCHandle x = (System.Runtime.InteropServices.GCHandle)t;
        // Freeing the handle lets the target be collected. The slot is then zeroed so the stale
        // handle value is not read from it again.
        x.Free();
        *((nint *)e) = (nint)0;
    }

    [System.Diagnostics.DebuggerStepThrough]
    [System.Security.SecuritySafeCritical]
    static internal unsafe OpaqueBlock8A *AllocCallbackHandle (OpaqueBlock8A *e)
    {
        // This is a normal, unpinned handle with no target yet. The delegate is attached later
        // through SetManagedCallback.
        System.IntPtr t = (nint)System.Runtime.InteropServices.GCHandle.Alloc((object)null);
        *((nint *)e) = (nint)t.ToPointer();
        return e;
    }

    static internal bool IsCommandInRangeA (int commandType)
    {
        // Four closed ranges. For example, 245 lies in 241–253 and returns true, while 260 falls
        // between ranges and returns false.
        return (commandType >= 602 && commandType <= 639)
            || (commandType >= 241 && commandType <= 253)
            || (commandType >= 270 && commandType <= 286)
            || (commandType >= 2100 && commandType <= 2118);
    }

    static internal bool IsSpecialCommand (int commandType)
    {
        // Eleven values in total: 505–509, 590–593, 3004 and 3005.
        switch (commandType)
        {
        case 505:
        case 506:
        case 507:
        case 508:
        case 509:
        case 590:
        case 591:
        case 592:
        case 593:
        case 3004:
        case 3005:
            return true;
        }
        return false;
    }

    static internal bool IsIgnoredCommand (int commandType)
    {
        // The checks run in sequence and any match returns true, so their order does not change
        // the result. For example, 28 and 2121 count as ignored, but 535 does not.
        if ((commandType >= 510 && commandType <= 529)
            || (commandType >= 536 && commandType <= 550)
            || (commandType >= 557 && commandType <= 559)
            || (commandType >= 3000 && commandType <= 3003))
        {
            return true;
        }
        if (IsSpecialCommand (commandType))
        {
            return true;
        }
        if ((commandType >= 551 && commandType <= 555) || commandType == 3006)
        {
            return true;
        }
        if ((commandType >= 560 && commandType <= 564) || commandType == 3007)
        {
            return true;
        }
        if (commandType >= 569 && commandType <= 585)
        {
            return true;
        }
        if (commandType == 598)
        {
            return true;
        }
        if ((commandType >= 530 && commandType <= 534) || commandType == 3008)
        {
            return true;
        }
        if (commandType == 596 || commandType == 38)
        {
            return true;
        }
        if (commandType == 39 || commandType == 3009)
        {
            return true;
        }
        if (commandType == 597 || commandType == 595)
        {
            return true;
        }
        if ((commandType >= 586 && commandType <= 588) || commandType == 28)
        {
            return true;
        }
        return commandType == 2121;
    }

    static internal bool IsHandledCommand (int commandType)
    {
        // A union of several sets. For example, 214 returns true through the last test, while 215
        // matches none of them and returns false.
        return (commandType >= 601 && commandType <= 657)
            || (commandType >= 602 && commandType <= 639)
            || IsCommandInRangeA (commandType)
            || IsIgnoredCommand (commandType)
            || (commandType >= 200 && commandType <= 213)
            || commandType == 211
            || commandType == 212
            || commandType == 214;
    }

    static internal bool IsTreeViewHit (object source, System.Windows.Point positionRelativeToTree)
    {
        System.Windows.FrameworkElement e;
        // The hit test runs in the tree's coordinate space, so the point must be relative to the
        // TreeView passed as source.
        System.Windows.Media.HitTestResult t = System.Windows.Media.VisualTreeHelper.HitTest((System.Windows.Media.Visual)(source as System.Windows.Controls.TreeView), positionRelativeToTree);
        if ((object)t != null && (object)t.VisualHit != null)
        {
            e = (System.Windows.FrameworkElement)(object)t.VisualHit;
            // Walks up from the hit visual toward the root. Finding an item first, or an element
            // whose DataContext is an item, gives true. Reaching the TreeView itself first, as
            // with a click on empty space below the last item, gives false.
            do
            {
                if ((object)e is System.Windows.Controls.TreeViewItem)
                {
                    return true;
                }
                if (e.DataContext is System.Windows.Controls.TreeViewItem)
                {
                    return true;
                }
                if ((object)e is System.Windows.Controls.TreeView)
                {
                    return false;
                }
                e = (System.Windows.FrameworkElement)(object)System.Windows.Media.VisualTreeHelper.GetParent((System.Windows.DependencyObject)e);
            }
            while ((object)e != null);
        }
        return false;
    }

    static internal bool MatchesSearchText (string textBoxString, string commandName, bool isRegexChecked, bool isMatchCaseChecked, bool isMatchWordChecked)
    {
        try
        {
            // In regex mode the text is used as the pattern as it stands, and match-word is not
            // applied.
            if (isRegexChecked)
            {
                if (!isMatchCaseChecked)
                {
                    return System.Text.RegularExpressions.Regex.IsMatch(commandName, textBoxString, System.Text.RegularExpressions.RegexOptions.IgnoreCase);
                }
                return System.Text.RegularExpressions.Regex.IsMatch(commandName, textBoxString);
            }
            string pattern = System.Text.RegularExpressions.Regex.Escape(textBoxString);
            if (isMatchWordChecked)
            {
                // The lookarounds require no word character on either side. For example, "arc"
                // matches "ARC 1" when case is ignored but not "ARC_1", because '_' counts as a
                // word character.
                pattern = "(?<!\\w)" + pattern + "(?!\\w)";
            }
            return System.Text.RegularExpressions.Regex.IsMatch(commandName, pattern, isMatchCaseChecked ? System.Text.RegularExpressions.RegexOptions.None : System.Text.RegularExpressions.RegexOptions.IgnoreCase);
        }
        catch (System.Exception)
        {
            // An invalid user pattern such as "(" or a null argument ends up here and counts as no
            // match.
            return false;
        }
        // Every path above returns, so this is not normally reached.
        return false;
    }
}
