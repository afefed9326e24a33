' Writes evaluation records and extracts reference-axis data from the inspection geometry list
' Insp_Geometry, whose nodes carry Text and a nesting level Ebene. Schreibe_Auswertedaten joins a
' measurement number, upper-cased text and a value into one line for EvaluationWriter.
' SucheRefdatenInGeometry finds the node block of one element, then fills fields of Geometry
' according to Type. Both return an empty string and, on an exception, add to FatalErrors and log
' the message and stack trace instead of rethrowing.
Imports System.IO
Imports System.Security.Cryptography


Partial Public Class Calibrator

#Region "GOM"

	Private Function Schreibe_Auswertedaten(MMNR1_, Text1_, Wert1_)
		Schreibe_Auswertedaten = ""
		Try
			IoOut_71_(0) = Trim(MMNR1_)
			IoOut_71_(1) = UCase(Text1_)
			IoOut_71_(2) = Wert1_

			' Fields are separated by Chr(20); IoOut_71_ and OutputLine2 still hold the last
			' written record after the call.
			OutputLine2 = IoOut_71_(0) & Chr(20) & IoOut_71_(1) & Chr(20) & IoOut_71_(2)

			EvaluationWriter.WriteLine(OutputLine2)
			Schreibe_Auswertedaten = ""
		Catch ex As Exception
			FatalErrors += 1
			Logfile("", vbCrLf & "Schreibe_Auswertedaten:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
		End Try
	End Function


	'obtain GOM Reference data
	Private Function SucheRefdatenInGeometry(ByVal MMNR_ As String, Optional ByVal [Type] As String = "")
		SucheRefdatenInGeometry = ""

		Dim Line_ As String = ""

		Dim naviebene As Integer = -1
		Dim naxisebene1 As Integer = -1
		Dim naxisebene2 As Integer = -1
		Dim nplcnebene1 As Integer = -1
		Dim nplcnebene2 As Integer = -1
		' Only plcnLine is cleared here; other Geometry fields keep values from earlier calls
		' unless a matching line overwrites them.
		Geometry.plcnLine = ""
		Try

			' The search starts at index 1 and ignores '#' and case, so element "A1" matches a
			' node "('a1' ' ->'". The block then ends at the first later node with a lower Ebene
			' than the header.
			For i As Integer = 1 To Insp_Geometry.Count - 1
				If Trim(LCase(Insp_Geometry(i).Text.Replace("#", ""))) = "('" & Trim(LCase(MMNR_)) & "' ' ->'" Then
					naviebene = Insp_Geometry(i).Ebene
					naxisebene1 = i
				End If
				If naviebene > 0 Then
					If Insp_Geometry(i).Ebene < naviebene Then
						naxisebene2 = i
						Exit For
					End If
				End If
			Next

			' If the element's block runs to the end of the list, it ends at the last node.
			If naxisebene1 > 0 And naxisebene2 = -1 Then
				naxisebene2 = Insp_Geometry.Count - 1
			End If
			' An unmatched element leaves both indexes at -1, so nothing is read; the range read
			' below includes the node at naxisebene2.
			If naxisebene2 > naxisebene1 Then
				Select Case LCase(Trim([Type]))
					Case ""
						' With an empty Type, only the "referenceaxis:" value is taken, ')'
						' removed; a later match overwrites an earlier one.
						For i As Integer = naxisebene1 To naxisebene2
							Line_ = Trim(Insp_Geometry(i).Text.Replace("#", ""))
							Select Case LCase(Left(Line_, 0 + 14))
								Case "referenceaxis:"
									Geometry.RaumAchse = Trim(Mid(Line_, 14 + 1).Replace(")", ""))
							End Select
						Next

					Case "refachse"
						For i As Integer = naxisebene1 To naxisebene2
							Line_ = Trim(Insp_Geometry(i).Text.Replace("#", ""))
							Select Case LCase(Line_)
								' Each heading records its level, and while that level is set,
								' x:/y:/z: lines fill the DirectionVector fields; it is cleared at
								' the first node with a lower level. Both headings write the same
								' fields, so the later one wins.
								Case "projecteddirectionvector"
									nplcnebene2 = Insp_Geometry(i).Ebene
								Case "directionvector"
									nplcnebene1 = Insp_Geometry(i).Ebene
							End Select
							Select Case LCase(Left(Line_, 0 + 14))
								Case "plcnline ' ->'"
									Geometry.plcnLine = Trim(Mid(Line_, 14 + 1).Replace(")", ""))
							End Select

							If nplcnebene2 > 0 Then
								Select Case LCase(Left(Line_, 0 + 2))
									Case "x:"
										Geometry.DirectionVector_X = Trim(Mid(Line_, 2 + 1).Replace(")", ""))
									Case "y:"
										Geometry.DirectionVector_Y = Trim(Mid(Line_, 2 + 1).Replace(")", ""))
									Case "z:"
										Geometry.DirectionVector_Z = Trim(Mid(Line_, 2 + 1).Replace(")", ""))
								End Select

								If Insp_Geometry(i).Ebene < nplcnebene2 Then
									nplcnebene2 = -1
								End If
							End If

							If nplcnebene1 > 0 Then
								Select Case LCase(Left(Line_, 0 + 2))
									Case "x:"
										Geometry.DirectionVector_X = Trim(Mid(Line_, 2 + 1).Replace(")", ""))
									Case "y:"
										Geometry.DirectionVector_Y = Trim(Mid(Line_, 2 + 1).Replace(")", ""))
									Case "z:"
										Geometry.DirectionVector_Z = Trim(Mid(Line_, 2 + 1).Replace(")", ""))
								End Select

								If Insp_Geometry(i).Ebene < nplcnebene1 Then
									nplcnebene1 = -1
								End If
							End If

							Select Case LCase(Left(Line_, 0 + 14))
								Case "referenceaxis:"
									Geometry.RefAchse = Trim(Mid(Line_, 14 + 1).Replace(")", ""))
							End Select
						Next

						' Without a referenceaxis line, RefAchse becomes the signed axis number (1
						' X, 2 Y, 3 Z) of the largest-magnitude component, e.g. (0.2, -0.9, 0.3)
						' gives "-2". Strict comparisons keep the earlier axis on ties, and an
						' all-zero vector leaves RefAchse empty.
						If Trim(Geometry.RefAchse) = "" And Trim(Geometry.DirectionVector_X) <> "" And Trim(Geometry.DirectionVector_Y) <> "" And Trim(Geometry.DirectionVector_Z) <> "" Then
							Dim maxDirectionVector As Double = 0
							If Math.Abs(Val(Geometry.DirectionVector_X)) > maxDirectionVector Then
								If Val(Geometry.DirectionVector_X) < 0 Then
									Geometry.RefAchse = "-1"
								Else
									Geometry.RefAchse = "1"
								End If
								maxDirectionVector = Math.Abs(Val(Geometry.DirectionVector_X))
							End If
							If Math.Abs(Val(Geometry.DirectionVector_Y)) > maxDirectionVector Then
								If Val(Geometry.DirectionVector_Y) < 0 Then
									Geometry.RefAchse = "-2"
								Else
									Geometry.RefAchse = "2"
								End If
								maxDirectionVector = Math.Abs(Val(Geometry.DirectionVector_Y))
							End If
							If Math.Abs(Val(Geometry.DirectionVector_Z)) > maxDirectionVector Then
								If Val(Geometry.DirectionVector_Z) < 0 Then
									Geometry.RefAchse = "-3"
								Else
									Geometry.RefAchse = "3"
								End If
								maxDirectionVector = Math.Abs(Val(Geometry.DirectionVector_Z))
							End If
						End If
				End Select
			End If
		Catch ex As Exception
			FatalErrors += 1
			Logfile("", vbCrLf & "SucheRefdatenInGeometry:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
		End Try
	End Function

#End Region

End Class
