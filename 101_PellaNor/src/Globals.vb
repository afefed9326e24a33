''' <summary>
''' Holds one program-wide DebugWriter reference, which is Nothing until assigned.
''' </summary>
Module Globals
    Public swDebugger As DebugWriter
End Module
