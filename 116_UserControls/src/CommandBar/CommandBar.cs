using System;
using System.Collections.Generic;
using System.Linq;

namespace UserControls.CommandBar
{
    /// <summary>
    /// Type of Icons in command bar
    /// </summary>
    public enum CommandBarCommand
    {
        /// <summary>
        /// Refresh Data from its Source
        /// </summary>
        Refresh,
        /// <summary>
        /// Import Item from Specific Place
        /// </summary>
        Import,
        /// <summary>
        /// Export Item to Specific Place
        /// </summary>
        Export,
        /// <summary>
        /// Delete Item from List
        /// </summary>
        Delete,
        /// <summary>
        /// Delete All Items from List
        /// </summary>
        DeleteAll,
        /// <summary>
        /// Get(Read) Data from Specific Place
        /// </summary>
        Get,
        /// <summary>
        /// Put(Write) Data from Specific Place
        /// </summary>
        Put,
    }

    /// <summary>
    /// Command Bar Execute Event
    /// </summary>
    /// <param name="e"></param>
    public delegate void CommandBarExecuteEvent(CommandBarExecuteEventArgs e);

    /// <summary>
    /// Command Bar CanExecute Event
    /// </summary>
    /// <param name="e"></param>
    public delegate void CommandBarCanExecuteEvent(CommandBarCanExecuteEventArgs e);
}
