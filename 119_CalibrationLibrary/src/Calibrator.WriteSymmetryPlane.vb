' Appends two XML measurement-element blocks to the shared XML_String builder, each declaring a
' measured point template with a uid built from the trimmed MMID plus "_plane1" or "_plane2".
' Exceptions are counted in FatalErrors and logged rather than passed to the caller.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Text

Partial Public Class Calibrator

    ''' <summary>
    ''' For an MMID of " A7 ", the uids written are "A7_plane1" and then "A7_plane2".
    ''' </summary>
    Private Sub Write_ME_SymmetryPlane(ByVal ME_Data_ As Calibrator.ME_Data)
        Try
            ' Chr(34) is the double-quote character, used to quote the uid attribute values.
            Dim TuK As String = Chr(34)

            'teach plane1
            XML_String.AppendLine(Funktionen.Tab_(2) & "<me" & " uid=" & TuK & Trim(ME_Data_.MMID) & "_plane1" & TuK & " >")
            XML_String.AppendLine(Funktionen.Tab_(3) & "<template>")
            XML_String.AppendLine(Funktionen.Tab_(4) & "<feature>" & "point" & "</feature>")
            XML_String.AppendLine(Funktionen.Tab_(4) & "<creationmethod>" & "measured" & "</creationmethod>")
            XML_String.AppendLine(Funktionen.Tab_(3) & "</template>")
            XML_String.AppendLine(Funktionen.Tab_(2) & "</me>")

            'teach plane2
            XML_String.AppendLine(Funktionen.Tab_(2) & "<me" & " uid=" & TuK & Trim(ME_Data_.MMID) & "_plane2" & TuK & " >")
            XML_String.AppendLine(Funktionen.Tab_(3) & "<template>")
            XML_String.AppendLine(Funktionen.Tab_(4) & "<feature>" & "point" & "</feature>")
            XML_String.AppendLine(Funktionen.Tab_(4) & "<creationmethod>" & "measured" & "</creationmethod>")
            XML_String.AppendLine(Funktionen.Tab_(3) & "</template>")
            XML_String.AppendLine(Funktionen.Tab_(2) & "</me>")

        Catch ex As Exception
            ' Lines appended before the exception stay in XML_String, so a failure can leave a
            ' partial block behind.
            FatalErrors += 1
            Logfile("", vbCrLf & "Write_ME_SymmetryPlane:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try
    End Sub

End Class
