/*
 * Interface requiring only a readable and writable string property named InsertBefore.
 */
using System;

namespace CalypsoConverter.Models
{
    public interface AssistCommand
    {
        String InsertBefore { get; set; }
    }
}
