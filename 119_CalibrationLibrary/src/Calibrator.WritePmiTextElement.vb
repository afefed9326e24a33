' Appends one pmi element to the shared XML_String: the uid is the trimmed MMID, fdtkind and
' dimensiontype come from Mapping, then one text child per entry.
Imports System.Text

Partial Public Class Calibrator

	Private Sub Write_PMI_TextElement(ByVal PM_Data_ As PM_Data, [Type] As String)
		Try
			XML_String.AppendLine(Tab_(2) & "<pmi uid=" & _quoteMark & Trim(PM_Data_.MMID) & _quoteMark & ">")
			' Runs before Mapping is read on the next two lines.
			DataMapping("fdtkind", [Type])
			XML_String.AppendLine(Tab_(3) & "<fdtkind>" & Mapping.fdtkind & "</fdtkind>")
			XML_String.AppendLine(Tab_(3) & "<dimensiontype>" & Mapping.dimensiontype & "</dimensiontype>")
			For n = 0 To PM_Data_.Text.Count - 1
				' Each entry passes through XML_Sonderzeichen; an empty Text list leaves pmi
				' without text children.
				XML_String.AppendLine(Tab_(3) & "<text>" & XML_Sonderzeichen(PM_Data_.Text.Item(n)) & "</text>")
			Next
			XML_String.AppendLine(Tab_(2) & "</pmi>")
		Catch ex As Exception
            ' Errors are counted and logged, not rethrown, and lines already appended stay in
            ' XML_String.
            FatalErrors += 1
            Logfile("", vbNewLine & "Write_PMI_TextElement:" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace & vbNewLine)
		End Try
	End Sub

End Class
