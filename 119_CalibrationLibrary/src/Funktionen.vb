' Helpers for reading text lines of an inspection plan and turning them into values for
' calibration output. They move decimal commas to periods, strip quotes, parentheses and trailing
' "d" markers, and track parenthesis depth. They also scan Calibrator.Insp_MeasElements for a
' referenced geometry or curve-segment settings, convert radians, angles and direction vectors,
' and escape XML characters. Val reads only a period as the decimal separator, while Format and
' Double.ToString follow the current culture, so results are turned back to periods. KlammerEbene
' keeps its quote state in Calibrator.CommentActive across calls; Lese_Seqmentdaten and
' SonderZeileInit write their results into Calibrator.CurveSeqment and Calibrator.SonderZeile
' instead of returning them.
#Disable Warning BC42016 ' Umwandlung von "Double" in "Single" impliziert.
#Disable Warning BC42016 ' Umwandlung von "String" in "Double" impliziert.
#Disable Warning BC42105 ' Funktion "XML_Sonderzeichen" weist auf nicht allen Codepfaden einen Wert zu. Wird vollständig standardmäßig "Nothing" zurückgegeben.
#Disable Warning BC42105 ' Funktion "WertFilter_d" weist auf nicht allen Codepfaden einen Wert zu. Wird vollständig standardmäßig "Nothing" zurückgegeben.
#Disable Warning BC42105 ' Funktion "DrehWinkelAusVector" weist auf nicht allen Codepfaden einen Wert zu. Wird vollständig standardmäßig "Nothing" zurückgegeben.
#Disable Warning BC42105 ' Funktion "BerechneCalypsoWert" weist auf nicht allen Codepfaden einen Wert zu. Wird vollständig standardmäßig "Nothing" zurückgegeben.
#Disable Warning BC42105 ' Funktion "WinkelInVektor" weist auf nicht allen Codepfaden einen Wert zu. Wird vollständig standardmäßig "Nothing" zurückgegeben.
#Disable Warning BC42016 ' Umwandlung von "Double" in "Integer" impliziert.
#Disable Warning BC42016 ' Umwandlung von "String" in "Integer" impliziert.
#Disable Warning BC42105 ' Funktion "WinkelAusVektoren" weist auf nicht allen Codepfaden einen Wert zu. Wird vollständig standardmäßig "Nothing" zurückgegeben.

Imports System.Windows.Media.Media3D

Module Funktionen
    ''' <summary>
    ''' Turns text with a decimal comma into a Double, e.g. "12,5" becomes "12.5" and then 12.5.
    ''' Only the first comma is swapped, and Val stops at the first character it cannot read, so
    ''' non-numeric text gives 0.
    ''' </summary>
    Public Function WandleInDoubleZahl(ByVal InText As String) As Double
        Dim pos1 As Integer
        Dim ReturnwertD As Double = 0
        Dim ReturnwertS As String
        Dim pos2 As Integer

        pos1 = InStr(InText, ",")
        pos2 = InStr(InText, ".")

        ReturnwertS = InText
        If pos1 > 0 Then
            ' Val recognises only the period as a decimal separator, so without this swap "12,5"
            ' would read as 12.
            ReturnwertS = Left(InText, pos1 - 1) & "." & Mid(InText, pos1 + 1)
        End If
        ReturnwertD = Val(ReturnwertS)

        Return ReturnwertD
    End Function
    ''' <summary>
    ''' Returns the value as text with a period decimal, e.g. "3,14" gives "3.14". When a Double is
    ''' passed, InStr converts it to text in the current culture first, so 2.5 under a comma culture
    ''' becomes "2,5" and then "2.5".
    ''' </summary>
    Public Function Wandlewert(ByVal InWert As Object, ByVal kommastellen As Object)

        Dim pos1 As Integer
        Dim ReturnwertS As Object
        Dim pos2 As Integer

        pos1 = InStr(InWert, ",")
        pos2 = InStr(InWert, ".")

        ReturnwertS = InWert
        If pos1 > 0 Then
            ReturnwertS = Left(InWert, pos1 - 1) & "." & Mid(InWert, pos1 + 1)
        End If
        ' Swapping one comma for one period keeps the length, so pos2, taken from the input, still
        ' points at the same character in ReturnwertS.
        If pos2 > 0 Then
            ReturnwertS = Left(ReturnwertS, pos2 - 1) & "." & Mid(ReturnwertS, pos2 + 1)
        End If
        Return ReturnwertS
    End Function
    ''' <summary>
    ''' Rounds the value to kommastellen decimals and formats it with that many fixed digits. For
    ''' example "1.23456" with 3 becomes 1.235, formats as "1.235" (or "1,235" in a comma culture)
    ''' and is returned as "1.235".
    ''' </summary>
    Public Function Wandlewert2(ByVal InWert As Object, ByVal kommastellen As Object)

        Dim pos1 As Integer
        Dim ReturnwertS As Object
        Dim pos2 As Integer
        Dim WertS$
        Dim WertD As Double
        Dim Kommastellen_S As Integer

        WertD = Val(InWert)
        Kommastellen_S = Val(kommastellen)
        WertD = Math.Round(WertD, Kommastellen_S)
        ' The format "0." followed by kommastellen zeros pads short values, so 2 with three
        ' decimals prints as 2.000; Format uses the culture's separator, which the next steps turn
        ' into a period.
        WertS = Format(WertD, "0." & "".PadRight(kommastellen, "0"c))
        pos1 = InStr(WertS, ",")
        pos2 = InStr(WertS, ".")

        ReturnwertS = WertS
        If pos1 > 0 Then
            ReturnwertS = Left(WertS, pos1 - 1) & "." & Mid(WertS, pos1 + 1)
        End If
        If pos2 > 0 Then
            ReturnwertS = Left(WertS, pos2 - 1) & "." & Mid(WertS, pos2 + 1)
        End If
        Return ReturnwertS
    End Function
    Public Function WandleKommaInPunkt(ByVal InWert As String)

        Dim pos1 As Integer
        Dim ReturnwertS As String

        pos1 = InStr(InWert, ",")

        ReturnwertS = InWert
        If pos1 > 0 Then
            ReturnwertS = Left(InWert, pos1 - 1) & "." & Mid(InWert, pos1 + 1)
        End If
        Return ReturnwertS
    End Function
    ''' <summary>
    ''' Takes a value out of a plan line. If the text holds two single quotes it returns what lies
    ''' between them, e.g. "'ABC'" gives "ABC". Otherwise it cuts at the first ")" and drops one
    ''' trailing d or D, so "0.5d)" gives "0.5".
    ''' </summary>
    Public Function TextFilter(ByVal EingabeWert As Object) As Object
        Dim pos1 As Integer = 0
        Dim pos2 As Integer = 0
        Dim S1$

        pos1 = InStr(EingabeWert, "'")
        ' With no quote pos1 is 0 and the search starts at 1; with just one quote pos2 is 0. Both
        ' cases fail the test below and fall through to the bracket handling.
        pos2 = InStr(pos1 + 1, EingabeWert, "'")
        If pos2 > pos1 Then
            TextFilter = Mid(EingabeWert, pos1 + 1, pos2 - pos1 - 1)
        Else
            S1 = EingabeWert
            pos2 = InStr(LCase(EingabeWert), ")")
            If pos2 > 0 Then
                S1 = Left(EingabeWert, pos2 - 1)
            End If

            TextFilter = S1
            If LCase(Right(S1, 1)) = "d" Then
                TextFilter = Left(S1, Len(S1) - 1)
            End If
        End If

    End Function
    ''' <summary>
    ''' Returns the text before the first single quote, e.g. "abc'def" gives "abc". A quote in the
    ''' first position yields an empty string, and text without a quote comes back unchanged.
    ''' </summary>
    Public Function TextFilter2(ByVal EingabeWert As Object) As Object
        Dim pos1 As Integer = 0

        pos1 = InStr(1, EingabeWert, "'")
        If pos1 > 0 Then
            TextFilter2 = Left(EingabeWert, pos1 - 1)
        Else
            TextFilter2 = EingabeWert
        End If

    End Function
    ''' <summary>
    ''' Same extraction as TextFilter, but keeps a trailing d, so "0.5d)" gives "0.5d" while "'ABC'"
    ''' still gives "ABC".
    ''' </summary>
    Public Function TextFilter_ohne_D(ByVal EingabeWert As Object) As String
        Dim pos1 As Integer = 0
        Dim pos2 As Integer = 0
        Dim S1$

        pos1 = InStr(EingabeWert, "'")
        pos2 = InStr(pos1 + 1, EingabeWert, "'")
        If pos2 > pos1 Then
            TextFilter_ohne_D = Mid(EingabeWert, pos1 + 1, pos2 - pos1 - 1)
        Else
            S1 = EingabeWert
            pos2 = InStr(LCase(EingabeWert), ")")
            If pos2 > 0 Then
                S1 = Left(EingabeWert, pos2 - 1)
            End If

            TextFilter_ohne_D = S1
        End If

    End Function
    ''' <summary>
    ''' Reads the leading number with Val and hands it to Wandlewert, so "12.5mm" gives 12.5 and
    ''' then the text "12.5", with a period even under a comma culture.
    ''' </summary>
    Public Function WandleMassEinheitEinzelwert(ByVal EinzelWert_ As String, ByVal VonMassEinheit As String, ByVal InMassEinheit As String, ByVal Nachkommastellen As String)

        WandleMassEinheitEinzelwert = Wandlewert(Val(EinzelWert_), Val(Nachkommastellen))

    End Function
    ''' <summary>
    ''' Removes every "#", "(" and ")" and one trailing d or D, e.g. "#(1.5d)" gives "1.5". The
    ''' input is called late-bound through Replace, so it has to be a String at run time.
    ''' </summary>
    Public Function WertFilter(ByVal EingabeWert As Object)
        Dim S1 As Object

        S1 = EingabeWert.Replace("#", "").Replace("(", "").Replace(")", "")
        If LCase(Right(S1, 1)) = "d" Then
            S1 = Left(S1, Len(S1) - 1)
        End If
        WertFilter = S1

    End Function
    ''' <summary>
    ''' Adds the net change in parenthesis depth over one line to AktuelleEbene. For example level 2
    ''' and "a(b(c)" give 3. Brackets directly after "$" and brackets inside single quotes are not
    ''' counted.
    ''' </summary>
    Public Function KlammerEbene(ByVal AktuelleEbene As Integer, ByVal Insp_ZeilenText As String) As Integer
        Dim i As Integer
        Dim S1, S2 As String
        Dim KlammerEbeneDifferenz As Integer = 0

        S1 = ""
        S2 = ""
        For i = 1 To Len(Insp_ZeilenText)
            S2 = S1
            S1 = Mid(Insp_ZeilenText, i, 1)
            Select Case S1
                Case "'"
                    ' The quote state lives in Calibrator.CommentActive, not in a local, so a
                    ' quote left open on one line keeps the brackets of the following lines
                    ' uncounted until a closing quote appears. It only works as a switch if it
                    ' holds 1 (outside quotes) or -1 before the first call.
                    Calibrator.CommentActive = Calibrator.CommentActive * -1
                Case "("
                    If Calibrator.CommentActive = 1 And S2 <> "$" Then
                        KlammerEbeneDifferenz = KlammerEbeneDifferenz + 1
                    End If
                Case ")"
                    If Calibrator.CommentActive = 1 And S2 <> "$" Then
                        KlammerEbeneDifferenz = KlammerEbeneDifferenz - 1
                    End If
            End Select
        Next
        KlammerEbene = AktuelleEbene + KlammerEbeneDifferenz

    End Function
    ''' <summary>
    ''' Looks for the "ommgeometry" block whose next line reads "identifier: 'X'" with X equal to
    ''' MMNR_, ignoring case and surrounding blanks. From there it returns the name of the first
    ''' "referencedgeometry: '...'" line. Without a match it returns "".
    ''' </summary>
    Public Function Suche_Refgeometry(ByVal MMNR_) As Object
        Dim PruefText11 As String = ""
        Dim PruefText12 As String
        Dim Takeelements_Aktiv As Boolean = False
        Dim S1 As String = ""
        Dim pos1 As Integer = 0
        Dim pos2 As Integer = 0

        For i = 0 To Calibrator.Insp_MeasElements.Count - 1
            PruefText11 = Trim(Calibrator.Insp_MeasElements.Item(i).Text.Replace("#", ""))
            If LCase(PruefText11) = "ommgeometry" Then
                PruefText12 = Trim(Calibrator.Insp_MeasElements.Item(i + 1).Text.Replace("#", ""))
                ' "identifier: '" is 13 characters, so the name starts at position 14 and ends
                ' just before the next quote.
                If LCase(Left(PruefText12, 13)) = "identifier: '" Then
                    pos2 = InStr(14, PruefText12, "'")
                    S1 = Mid(PruefText12, 14, pos2 - 14)
                    If Trim(LCase(MMNR_)) = Trim(LCase(S1)) Then Takeelements_Aktiv = True
                End If

            End If
            ' Once the identifier has matched, the flag is never reset. The first
            ' referencedgeometry line after that point wins, even if it lies in a later block.
            If Takeelements_Aktiv = True Then
                If Left(LCase(PruefText11), 21) = "referencedgeometry: '" Then
                    pos1 = InStr(22, PruefText11, "'")
                    ' The prefix is compared in lower case, but the name is cut from the original
                    ' line, so "referencedGeometry: 'Plane1'" returns "Plane1" with its case
                    ' intact. The 21-character prefix puts the name at position 22.
                    Suche_Refgeometry = Mid(PruefText11, 22, pos1 - 22)
                    Exit Function
                End If
            End If
        Next
        Suche_Refgeometry = ""
    End Function
    ''' <summary>
    ''' Returns the net count of opening minus closing parentheses in one text, e.g. "f(x) (" gives
    ''' 1. Quoted regions and brackets after "$" are skipped as in KlammerEbene, but the quote state
    ''' starts fresh at 1 for each call instead of using the shared Calibrator.CommentActive.
    ''' </summary>
    Public Function KlammerSuche(ByVal PruefText11) As Object
        Dim Klammer_Anzahl As Object = 0
        Dim S2 As String = ""
        Dim S1 As String = ""

        Dim CommentAktiv_ As Integer = 1
        Dim i As Integer = 0

        For i = 1 To Trim(Len(PruefText11))
            ' S1 ends up holding the previous character, which is what the "$" test below checks.
            ' On the first character it stays empty.
            If i > 1 Then S2 = Mid(PruefText11, i - 1, 1)
            S1 = S2
            S2 = Mid(PruefText11, i, 1)
            Select Case S2
                Case "'"
                    CommentAktiv_ = CommentAktiv_ * -1
                Case "("
                    If CommentAktiv_ = 1 And S1 <> "$" Then
                        Klammer_Anzahl = Klammer_Anzahl + 1
                    End If
                Case ")"
                    If CommentAktiv_ = 1 And S1 <> "$" Then
                        Klammer_Anzahl = Klammer_Anzahl - 1
                    End If
            End Select
        Next
        Return Klammer_Anzahl
    End Function
    ''' <summary>
    ''' Cuts the text at the first ")", so "1.5)" gives "1.5"; text without a closing bracket comes
    ''' back unchanged.
    ''' </summary>
    Public Function WertFilter_d(ByVal EingabeWert As Object)
        Dim pos1 As Integer = 0
        Dim WertS As Object

        WertS = EingabeWert
        pos1 = InStr(LCase(EingabeWert), ")")

        If pos1 > 0 Then
            WertS = Left(EingabeWert, pos1 - 1)
        End If
        Return WertS
    End Function
    ''' <summary>
    ''' Converts radians to degrees with the factor 180/π and formats them with Kommastellen
    ''' decimals. For example 1.5707963 with 2 gives "90.00", and with 0 gives "90". A comma from
    ''' the culture's format is turned into a period.
    ''' </summary>
    Public Function WinkelAusBogenMass(ByVal IN_WERT, ByVal Kommastellen)
        Dim Txt1 As String = ""
        Dim pos1 As Integer = 0

        If Kommastellen = 0 Then
            Txt1 = Format(Val(IN_WERT) * 57.29577951308238, "#####0")
        Else
            Txt1 = Format(Val(IN_WERT) * 57.29577951308238, "#####0." & "".PadRight(Kommastellen, "0"c))
        End If
        pos1 = InStr(Txt1, ",")
        If pos1 > 0 Then
            ' Right with Len(Txt1) - pos1 takes everything after the comma, so "90,00" becomes
            ' "90" & "." & "00".
            WinkelAusBogenMass = Left(Txt1, pos1 - 1) & "." & Right(Txt1, Len(Txt1) - pos1)
        Else
            WinkelAusBogenMass = Txt1
        End If

    End Function
    ''' <summary>
    ''' Works out two rotation angles and their axis labels from the axis vectors in
    ''' Calibrator.StartSystemData. Achse1 and Achse2 of ST_Sys only choose the case, and their
    ''' signs carry into the returned labels. Each Matrix_V text must hold at least three
    ''' space-separated numbers.
    ''' </summary>
    Public Function WinkelAusVector(ByVal ST_Sys As Calibrator.KS_Data) As Calibrator.WinkelAusVectoren_DEF
        Dim Richtungsvektor_X() As String
        Dim Richtungsvektor_Y() As String
        Dim Richtungsvektor_Z() As String
        Dim Vect_1 As Vector3D = New Vector3D(0, 0, 1)
        Dim Vect_2 As Vector3D = New Vector3D(0, 0, 1)
        Dim FG_Winkel_Rechen As Double

        ' All four fields start empty. If Achse1 is not one of x, -x, y, -y, z or -z, the result
        ' stays fully empty. If only Achse2 is unmatched, just Drehwinkel1UmAchse is set.
        WinkelAusVector.Drehwinkel1 = ""
        WinkelAusVector.Drehwinkel1UmAchse = ""
        WinkelAusVector.Drehwinkel2 = ""
        WinkelAusVector.Drehwinkel2UmAchse = ""

        Richtungsvektor_X = Calibrator.StartSystemData.Matrix_VX.Split(" "c)
        Richtungsvektor_Y = Calibrator.StartSystemData.Matrix_VY.Split(" "c)
        Richtungsvektor_Z = Calibrator.StartSystemData.Matrix_VZ.Split(" "c)


        ' Vector3D.AngleBetween returns an unsigned angle in degrees from 0 to 180. The "* -1" in
        ' some branches supplies the sign for that axis pair. ToString follows the current
        ' culture, so the angle text may carry a comma.
        Select Case LCase(ST_Sys.Achse1)
            Case "x"
                'Drehe um X
                Vect_1 = New Vector3D(Val(Richtungsvektor_Y(0)), Val(Richtungsvektor_Y(1)), Val(Richtungsvektor_Y(2)))
                Vect_2 = New Vector3D(0, 1, 0)
                WinkelAusVector.Drehwinkel1UmAchse = ST_Sys.Achse1
                Select Case LCase(ST_Sys.Achse2)
                    Case "y"
                        'Drehe um Y 
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2)
                        ' For example Matrix_VY "0 0.7071 0.7071" against (0,1,0) gives about 45
                        ' degrees, stored as text.
                        WinkelAusVector.Drehwinkel1 = FG_Winkel_Rechen.ToString

                        Vect_1 = New Vector3D(Val(Richtungsvektor_X(0)), Val(Richtungsvektor_X(1)), Val(Richtungsvektor_X(2)))
                        Vect_2 = New Vector3D(1, 0, 0)
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2)
                        WinkelAusVector.Drehwinkel2 = FG_Winkel_Rechen.ToString
                        ' The second axis label keeps the sign of Achse2 and only swaps the
                        ' letter, so Achse1 "x" with Achse2 "-y" yields "-z".
                        WinkelAusVector.Drehwinkel2UmAchse = ST_Sys.Achse2.Replace("y", "z").Replace("Y", "Z") 'Drehe um Z 

                    Case "-y"
                        'Drehe um -Y 
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2)
                        WinkelAusVector.Drehwinkel1 = FG_Winkel_Rechen.ToString

                        Vect_1 = New Vector3D(Val(Richtungsvektor_Y(0)), Val(Richtungsvektor_Y(1)), Val(Richtungsvektor_Y(2)))
                        Vect_2 = New Vector3D(0, 1, 0)
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2)
                        WinkelAusVector.Drehwinkel2 = FG_Winkel_Rechen.ToString
                        WinkelAusVector.Drehwinkel2UmAchse = ST_Sys.Achse2.Replace("y", "z").Replace("Y", "Z") 'Drehe um Z 

                    Case "z"
                        'Drehe um Z
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2)
                        WinkelAusVector.Drehwinkel1 = FG_Winkel_Rechen.ToString

                        Vect_1 = New Vector3D(Val(Richtungsvektor_Z(0)), Val(Richtungsvektor_Z(1)), Val(Richtungsvektor_Z(2)))
                        Vect_2 = New Vector3D(0, 0, 1)
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2)
                        WinkelAusVector.Drehwinkel2 = FG_Winkel_Rechen.ToString
                        WinkelAusVector.Drehwinkel2UmAchse = ST_Sys.Achse2.Replace("z", "y").Replace("Z", "Y") 'Drehe um Y 

                    Case "-z"
                        'Drehe um -Z
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2)
                        WinkelAusVector.Drehwinkel1 = FG_Winkel_Rechen.ToString

                        Vect_1 = New Vector3D(Val(Richtungsvektor_Z(0)), Val(Richtungsvektor_Z(1)), Val(Richtungsvektor_Z(2)))
                        Vect_2 = New Vector3D(0, 0, 1)
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2)
                        WinkelAusVector.Drehwinkel2 = FG_Winkel_Rechen.ToString
                        WinkelAusVector.Drehwinkel2UmAchse = ST_Sys.Achse2.Replace("z", "y").Replace("Z", "Y") 'Drehe um Y 
                End Select

            Case "-x"
                'Drehe um -X
                Vect_1 = New Vector3D(Val(Richtungsvektor_Y(0)), Val(Richtungsvektor_Y(1)), Val(Richtungsvektor_Y(2)))
                Vect_2 = New Vector3D(0, 1, 0)
                WinkelAusVector.Drehwinkel1UmAchse = ST_Sys.Achse1
                ' Here "y" and "-y" share one branch, as do "z" and "-z". The second angle is
                ' always negated, and its label still follows the sign of Achse2.
                Select Case LCase(ST_Sys.Achse2)
                    Case "y", "-y"
                        'Drehe um Y 
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2)
                        WinkelAusVector.Drehwinkel1 = FG_Winkel_Rechen.ToString

                        Vect_1 = New Vector3D(Val(Richtungsvektor_Y(0)), Val(Richtungsvektor_Y(1)), Val(Richtungsvektor_Y(2)))
                        Vect_2 = New Vector3D(0, 1, 0)
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2) * -1
                        WinkelAusVector.Drehwinkel2 = FG_Winkel_Rechen.ToString
                        WinkelAusVector.Drehwinkel2UmAchse = ST_Sys.Achse2.Replace("y", "z").Replace("Y", "Z") 'Drehe um Z 

                    Case "z", "-z"
                        'Drehe um Z
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2)
                        WinkelAusVector.Drehwinkel1 = FG_Winkel_Rechen.ToString

                        Vect_1 = New Vector3D(Val(Richtungsvektor_Z(0)), Val(Richtungsvektor_Z(1)), Val(Richtungsvektor_Z(2)))
                        Vect_2 = New Vector3D(0, 0, 1)
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2) * -1
                        WinkelAusVector.Drehwinkel2 = FG_Winkel_Rechen.ToString
                        WinkelAusVector.Drehwinkel2UmAchse = ST_Sys.Achse2.Replace("z", "y").Replace("Z", "Y") 'Drehe um Y 
                End Select

            Case "y"
                'Drehe um Y
                Vect_1 = New Vector3D(Val(Richtungsvektor_X(0)), Val(Richtungsvektor_X(1)), Val(Richtungsvektor_X(2)))
                Vect_2 = New Vector3D(1, 0, 0)
                WinkelAusVector.Drehwinkel1UmAchse = ST_Sys.Achse1
                Select Case LCase(ST_Sys.Achse2)
                    Case "x"
                        'Drehe um X
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2) * -1
                        WinkelAusVector.Drehwinkel1 = FG_Winkel_Rechen.ToString

                        Vect_1 = New Vector3D(Val(Richtungsvektor_Y(0)), Val(Richtungsvektor_Y(1)), Val(Richtungsvektor_Y(2)))
                        Vect_2 = New Vector3D(0, 1, 0)
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2)
                        WinkelAusVector.Drehwinkel2 = FG_Winkel_Rechen.ToString
                        WinkelAusVector.Drehwinkel2UmAchse = ST_Sys.Achse2

                    Case "-x"
                        'Drehe um -X
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2) * -1
                        WinkelAusVector.Drehwinkel1 = FG_Winkel_Rechen.ToString

                        Vect_1 = New Vector3D(Val(Richtungsvektor_Y(0)), Val(Richtungsvektor_Y(1)), Val(Richtungsvektor_Y(2)))
                        Vect_2 = New Vector3D(0, 1, 0)
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2) * -1
                        WinkelAusVector.Drehwinkel2 = FG_Winkel_Rechen.ToString
                        WinkelAusVector.Drehwinkel2UmAchse = ST_Sys.Achse2

                    Case "z"
                        'Drehe um Z
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2) * -1
                        WinkelAusVector.Drehwinkel1 = FG_Winkel_Rechen.ToString

                        Vect_1 = New Vector3D(Val(Richtungsvektor_Z(0)), Val(Richtungsvektor_Z(1)), Val(Richtungsvektor_Z(2)))
                        Vect_2 = New Vector3D(0, 0, 1)
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2)
                        WinkelAusVector.Drehwinkel2 = FG_Winkel_Rechen.ToString
                        WinkelAusVector.Drehwinkel2UmAchse = ST_Sys.Achse2.Replace("z", "x").Replace("Z", "X") 'Drehe um X 

                    Case "-z"
                        'Drehe um -Z
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2)
                        WinkelAusVector.Drehwinkel1 = FG_Winkel_Rechen.ToString

                        Vect_1 = New Vector3D(Val(Richtungsvektor_Z(0)), Val(Richtungsvektor_Z(1)), Val(Richtungsvektor_Z(2)))
                        Vect_2 = New Vector3D(0, 0, 1)
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2) * -1
                        WinkelAusVector.Drehwinkel2 = FG_Winkel_Rechen.ToString
                        WinkelAusVector.Drehwinkel2UmAchse = ST_Sys.Achse2.Replace("z", "x").Replace("Z", "X") 'Drehe um X 
                End Select

            Case "-y"
                'Drehe um -Y
                Vect_1 = New Vector3D(Val(Richtungsvektor_X(0)), Val(Richtungsvektor_X(1)), Val(Richtungsvektor_X(2)))
                Vect_2 = New Vector3D(1, 0, 0)
                WinkelAusVector.Drehwinkel1UmAchse = ST_Sys.Achse1
                Select Case LCase(ST_Sys.Achse2)
                    Case "x"
                        'Drehe um X
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2) * -1
                        WinkelAusVector.Drehwinkel1 = FG_Winkel_Rechen.ToString

                        Vect_1 = New Vector3D(Val(Richtungsvektor_Y(0)), Val(Richtungsvektor_Y(1)), Val(Richtungsvektor_Y(2)))
                        Vect_2 = New Vector3D(0, 1, 0)
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2) * -1
                        WinkelAusVector.Drehwinkel2 = FG_Winkel_Rechen.ToString
                        WinkelAusVector.Drehwinkel2UmAchse = ST_Sys.Achse2

                    Case "-x"
                        'Drehe um -X
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2) * -1
                        WinkelAusVector.Drehwinkel1 = FG_Winkel_Rechen.ToString

                        Vect_1 = New Vector3D(Val(Richtungsvektor_Y(0)), Val(Richtungsvektor_Y(1)), Val(Richtungsvektor_Y(2)))
                        Vect_2 = New Vector3D(0, 1, 0)
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2)
                        WinkelAusVector.Drehwinkel2 = FG_Winkel_Rechen.ToString
                        WinkelAusVector.Drehwinkel2UmAchse = ST_Sys.Achse2

                    Case "z"
                        'Drehe um Z
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2) * -1
                        WinkelAusVector.Drehwinkel1 = FG_Winkel_Rechen.ToString

                        Vect_1 = New Vector3D(Val(Richtungsvektor_Z(0)), Val(Richtungsvektor_Z(1)), Val(Richtungsvektor_Z(2)))
                        Vect_2 = New Vector3D(0, 0, 1)
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2)
                        WinkelAusVector.Drehwinkel2 = FG_Winkel_Rechen.ToString
                        WinkelAusVector.Drehwinkel2UmAchse = ST_Sys.Achse2.Replace("z", "x").Replace("Z", "X") 'Drehe um X 

                    Case "-z"
                        'Drehe um -Z
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2)
                        WinkelAusVector.Drehwinkel1 = FG_Winkel_Rechen.ToString

                        Vect_1 = New Vector3D(Val(Richtungsvektor_Z(0)), Val(Richtungsvektor_Z(1)), Val(Richtungsvektor_Z(2)))
                        Vect_2 = New Vector3D(0, 0, 1)
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2) * -1
                        WinkelAusVector.Drehwinkel2 = FG_Winkel_Rechen.ToString
                        WinkelAusVector.Drehwinkel2UmAchse = ST_Sys.Achse2.Replace("z", "x").Replace("Z", "X") 'Drehe um X 
                End Select

            Case "z"
                'Drehe um Z
                Vect_1 = New Vector3D(Val(Richtungsvektor_X(0)), Val(Richtungsvektor_X(1)), Val(Richtungsvektor_X(2)))
                Vect_2 = New Vector3D(1, 0, 0)
                WinkelAusVector.Drehwinkel1UmAchse = ST_Sys.Achse1
                Select Case LCase(ST_Sys.Achse2)
                    Case "x"
                        'Drehe um X
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2) * -1
                        WinkelAusVector.Drehwinkel1 = FG_Winkel_Rechen.ToString

                        Vect_1 = New Vector3D(Val(Richtungsvektor_Y(0)), Val(Richtungsvektor_Y(1)), Val(Richtungsvektor_Y(2)))
                        Vect_2 = New Vector3D(0, 1, 0)
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2)
                        WinkelAusVector.Drehwinkel2 = FG_Winkel_Rechen.ToString
                        WinkelAusVector.Drehwinkel2UmAchse = ST_Sys.Achse2

                    Case "-x"
                        'Drehe um -X
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2) * -1
                        WinkelAusVector.Drehwinkel1 = FG_Winkel_Rechen.ToString

                        Vect_1 = New Vector3D(Val(Richtungsvektor_Y(0)), Val(Richtungsvektor_Y(1)), Val(Richtungsvektor_Y(2)))
                        ' For this axis pair the reference is the negative Y axis, so a Y vector
                        ' of (0,-1,0) gives 0 before negation.
                        Vect_2 = New Vector3D(0, -1, 0)
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2) * -1
                        WinkelAusVector.Drehwinkel2 = FG_Winkel_Rechen.ToString
                        WinkelAusVector.Drehwinkel2UmAchse = ST_Sys.Achse2

                    Case "y"
                        'Drehe um Y
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2) * -1
                        WinkelAusVector.Drehwinkel1 = FG_Winkel_Rechen.ToString

                        Vect_1 = New Vector3D(Val(Richtungsvektor_Z(0)), Val(Richtungsvektor_Z(1)), Val(Richtungsvektor_Z(2)))
                        Vect_2 = New Vector3D(0, 0, 1)
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2)
                        WinkelAusVector.Drehwinkel2 = FG_Winkel_Rechen.ToString
                        WinkelAusVector.Drehwinkel2UmAchse = ST_Sys.Achse2.Replace("y", "x").Replace("Y", "X") 'Drehe um X 

                    Case "-y"
                        'Drehe um -Y
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2)
                        WinkelAusVector.Drehwinkel1 = FG_Winkel_Rechen.ToString

                        Vect_1 = New Vector3D(Val(Richtungsvektor_Z(0)), Val(Richtungsvektor_Z(1)), Val(Richtungsvektor_Z(2)))
                        Vect_2 = New Vector3D(0, 0, 1)
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2) * -1
                        WinkelAusVector.Drehwinkel2 = FG_Winkel_Rechen.ToString
                        WinkelAusVector.Drehwinkel2UmAchse = ST_Sys.Achse2.Replace("y", "x").Replace("Y", "X") 'Drehe um X 
                End Select

            Case "-z"
                'Drehe um -Z
                Vect_1 = New Vector3D(Val(Richtungsvektor_X(0)), Val(Richtungsvektor_X(1)), Val(Richtungsvektor_X(2)))
                Vect_2 = New Vector3D(1, 0, 0)
                WinkelAusVector.Drehwinkel1UmAchse = ST_Sys.Achse1
                Select Case LCase(ST_Sys.Achse2)
                    Case "x"
                        'Drehe um X
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2) * -1
                        WinkelAusVector.Drehwinkel1 = FG_Winkel_Rechen.ToString

                        Vect_1 = New Vector3D(Val(Richtungsvektor_X(0)), Val(Richtungsvektor_X(1)), Val(Richtungsvektor_X(2)))
                        Vect_2 = New Vector3D(1, 0, 0)
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2)
                        WinkelAusVector.Drehwinkel2 = FG_Winkel_Rechen.ToString
                        WinkelAusVector.Drehwinkel2UmAchse = ST_Sys.Achse2

                    Case "-x"
                        'Drehe um -X
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2) * -1
                        WinkelAusVector.Drehwinkel1 = FG_Winkel_Rechen.ToString

                        Vect_1 = New Vector3D(Val(Richtungsvektor_X(0)), Val(Richtungsvektor_X(1)), Val(Richtungsvektor_X(2)))
                        Vect_2 = New Vector3D(-1, 0, 0)
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2) * -1
                        WinkelAusVector.Drehwinkel2 = FG_Winkel_Rechen.ToString
                        WinkelAusVector.Drehwinkel2UmAchse = ST_Sys.Achse2

                    Case "y"
                        'Drehe um Y
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2) * -1
                        WinkelAusVector.Drehwinkel1 = FG_Winkel_Rechen.ToString

                        Vect_1 = New Vector3D(Val(Richtungsvektor_Z(0)), Val(Richtungsvektor_Z(1)), Val(Richtungsvektor_Z(2)))
                        Vect_2 = New Vector3D(0, 0, 1)
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2)
                        WinkelAusVector.Drehwinkel2 = FG_Winkel_Rechen.ToString
                        WinkelAusVector.Drehwinkel2UmAchse = ST_Sys.Achse2.Replace("y", "x").Replace("Y", "X") 'Drehe um X 

                    Case "-y"
                        'Drehe um -Y
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2)
                        WinkelAusVector.Drehwinkel1 = FG_Winkel_Rechen.ToString

                        Vect_1 = New Vector3D(Val(Richtungsvektor_Z(0)), Val(Richtungsvektor_Z(1)), Val(Richtungsvektor_Z(2)))
                        Vect_2 = New Vector3D(0, 0, 1)
                        FG_Winkel_Rechen = Vector3D.AngleBetween(Vect_1, Vect_2) * -1
                        WinkelAusVector.Drehwinkel2 = FG_Winkel_Rechen.ToString
                        WinkelAusVector.Drehwinkel2UmAchse = ST_Sys.Achse2.Replace("y", "x").Replace("Y", "X") 'Drehe um X 
                End Select
        End Select

    End Function
    ''' <summary>
    ''' Gives the angle between one space-separated vector and a reference axis, together with the
    ''' axis label passed in. Around "x" the reference is (0,0,1); for all other axes it is (1,0,0).
    ''' An unknown axis leaves the angle "".
    ''' </summary>
    Public Function DrehWinkelAusVector(ByVal DrehenUmAchse As String, ByVal GedrehterVektor As String) As Calibrator.DrehWinkelAusVectoren_DEF
        Dim Richtungsvektor() As String
        Dim Vect_1 As Vector3D = New Vector3D(0, 0, 1)
        Dim Vect_2 As Vector3D = New Vector3D(0, 0, 1)

        DrehWinkelAusVector.Drehwinkel = ""
        DrehWinkelAusVector.DrehwinkelUmAchse = DrehenUmAchse

        Richtungsvektor = GedrehterVektor.Split(" "c)

        Select Case LCase(DrehenUmAchse)
            Case "x"
                'Drehe um X
                Vect_1 = New Vector3D(Val(Richtungsvektor(0)), Val(Richtungsvektor(1)), Val(Richtungsvektor(2)))
                Vect_2 = New Vector3D(0, 0, 1)
                ' Only "x" gets a sign. For example "0 1 1" gives 45 degrees with y > 0, so "-45",
                ' while "0 -1 1" gives "45".
                If Val(Richtungsvektor(1)) <= 0 Then
                    DrehWinkelAusVector.Drehwinkel = Vector3D.AngleBetween(Vect_1, Vect_2).ToString
                Else
                    DrehWinkelAusVector.Drehwinkel = (Vector3D.AngleBetween(Vect_1, Vect_2) * -1).ToString
                End If

            Case "-x"
                'Drehe um -X
                Vect_1 = New Vector3D(Val(Richtungsvektor(0)), Val(Richtungsvektor(1)), Val(Richtungsvektor(2)))
                Vect_2 = New Vector3D(0, 0, 1)
                DrehWinkelAusVector.Drehwinkel = (Vector3D.AngleBetween(Vect_1, Vect_2)).ToString

            Case "y"
                'Drehe um Y
                Vect_1 = New Vector3D(Val(Richtungsvektor(0)), Val(Richtungsvektor(1)), Val(Richtungsvektor(2)))
                Vect_2 = New Vector3D(1, 0, 0)
                DrehWinkelAusVector.Drehwinkel = (Vector3D.AngleBetween(Vect_1, Vect_2)).ToString

            Case "-y"
                'Drehe um -Y
                Vect_1 = New Vector3D(Val(Richtungsvektor(0)), Val(Richtungsvektor(1)), Val(Richtungsvektor(2)))
                Vect_2 = New Vector3D(1, 0, 0)
                DrehWinkelAusVector.Drehwinkel = (Vector3D.AngleBetween(Vect_1, Vect_2)).ToString

            Case "z"
                'Drehe um Z
                Vect_1 = New Vector3D(Val(Richtungsvektor(0)), Val(Richtungsvektor(1)), Val(Richtungsvektor(2)))
                Vect_2 = New Vector3D(1, 0, 0)
                DrehWinkelAusVector.Drehwinkel = (Vector3D.AngleBetween(Vect_1, Vect_2)).ToString

            Case "-z"
                'Drehe um -Z
                Vect_1 = New Vector3D(Val(Richtungsvektor(0)), Val(Richtungsvektor(1)), Val(Richtungsvektor(2)))
                Vect_2 = New Vector3D(1, 0, 0)
                DrehWinkelAusVector.Drehwinkel = (Vector3D.AngleBetween(Vect_1, Vect_2)).ToString

        End Select


    End Function
    ''' <summary>
    ''' Reads a number written with a lower-case "d" exponent and formats it with Kommastellen
    ''' decimals. For example "1.5d-3" becomes 1.5 × 10^-3 = 0.0015, and with 4 decimals "0.0015".
    ''' Text without "d" is simply read with Val and formatted.
    ''' </summary>
    Public Function BerechneCalypsoWert(ByVal EingabeWert, ByVal Kommastellen)
        Dim WertS$ = ""
        Dim pos1 As Integer = 0
        Dim WertExponent$

        BerechneCalypsoWert = "0.000"
        pos1 = InStr(EingabeWert, "d")
        If pos1 > 0 Then
            ' Everything after the "d" is the exponent, so "2d3" gives 2 × 10^3 = 2000.
            WertExponent$ = Right(EingabeWert, Len(EingabeWert) - pos1)
            WertS = Format(Val(Left(EingabeWert, pos1 - 1)) * (10 ^ Val(WertExponent$)), "0." & "".PadRight(Kommastellen, "0"c))
        Else
            WertS = Format(Val(EingabeWert), "0." & "".PadRight(Kommastellen, "0"c))
        End If
        pos1 = InStr(WertS, ",")
        If pos1 > 0 Then
            BerechneCalypsoWert = Left(WertS, pos1 - 1) & "." & Right(WertS, Len(WertS) - pos1)
        Else
            BerechneCalypsoWert = WertS

        End If

    End Function
    ''' <summary>
    ''' Walks Calibrator.Insp_MeasElements from index StartSatz_ and writes each recognised "key:
    ''' value" line into a field of Calibrator.CurveSeqment. Each line is checked against every
    ''' prefix in turn, the value starting right after the colon with any leading blank kept. It
    ''' returns "" and is used for its side effects.
    ''' </summary>
    Public Function Lese_Seqmentdaten(ByVal StartSatz_, ByVal StartEbene_)
        Dim PruefText11 As String = ""
        Dim pruefText_ebene As String = ""
        Dim Pos1 As Integer = 0

        For i = Val(StartSatz_) To Calibrator.Insp_MeasElements.Count - 1
            'Prüftext auslesen
            PruefText11 = Trim(Calibrator.Insp_MeasElements.Item(i).Text.Replace("#", ""))
            pruefText_ebene = Val(Calibrator.Insp_MeasElements.Item(i).Ebene)
            Select Case LCase(PruefText11)
                Case "mode:"
                    ' The mode value sits on the line after "mode:", so the loop index is
                    ' advanced. That value line is then tested against the other prefixes and the
                    ' level check, and the next pass starts after it.
                    i = i + 1
                    PruefText11 = Trim(Calibrator.Insp_MeasElements.Item(i).Text.Replace("#", ""))
                    pruefText_ebene = Val(Calibrator.Insp_MeasElements.Item(i).Ebene)
                    Calibrator.CurveSeqment.Modus = PruefText11
            End Select
            Select Case LCase(Left(PruefText11, 5))
                Case "step:"
                    ' Wandlewert only swaps the decimal comma, so "step: 2,5" stores " 2.5". The
                    ' prefix lengths here (5, 18, 16, 17, 15, 6, 4, 11, 14, 15) match their keys,
                    ' so Mid starts right after each colon.
                    Calibrator.CurveSeqment.Schritabstand = Wandlewert(Mid(PruefText11, 6), 5)
            End Select
            Select Case LCase(Left(PruefText11, 18))
                Case "countofmeaspoints:"
                    Calibrator.CurveSeqment.AnzahlPunkte = Wandlewert(Mid(PruefText11, 19), 0)
            End Select
            Select Case LCase(Left(PruefText11, 16))
                Case "actualreception:"
                    Pos1 = InStr(PruefText11, ")")
                    ' A reception line that contains ")" is skipped, and the earlier value stays
                    ' in place.
                    If Pos1 = 0 Then
                        Calibrator.CurveSeqment.ScanningEinzelpunkte = Trim(Mid(PruefText11, 17))
                    End If
            End Select
            Select Case LCase(Left(PruefText11, 17))
                Case "distextrapolscan:"
                    Calibrator.CurveSeqment.VorNachlauf = Wandlewert(Mid(PruefText11, 18), 5)
            End Select
            Select Case LCase(Left(PruefText11, 15))
                Case "sheetthickness:"
                    Calibrator.CurveSeqment.Materialstaerke = Wandlewert(Mid(PruefText11, 16), 5)
            End Select
            Select Case LCase(Left(PruefText11, 6))
                Case "start:"
                    Calibrator.CurveSeqment.Startpunkt = Wandlewert(Mid(PruefText11, 7), 0)
            End Select
            Select Case LCase(Left(PruefText11, 4))
                Case "end:"
                    Calibrator.CurveSeqment.Endpunkt = Wandlewert(Mid(PruefText11, 5), 0)
            End Select
            Select Case LCase(Left(PruefText11, 11))
                Case "isinverted:"
                    Calibrator.CurveSeqment.StartEndPunktVertauscht = Mid(PruefText11, 12)
            End Select
            Select Case LCase(Left(PruefText11, 14))
                Case "takeallpoints:"
                    Pos1 = InStr(PruefText11, ")")
                    ' With a ")" the value is the text from position 15 up to that bracket;
                    ' without one it runs to the end of the line.
                    If Pos1 > 0 Then
                        Calibrator.CurveSeqment.AlleSollpunkte = Mid(PruefText11, 15, Pos1 - 15)
                    Else
                        Calibrator.CurveSeqment.AlleSollpunkte = Mid(PruefText11, 15)
                    End If
            End Select
            Select Case LCase(Left(PruefText11, 15))
                Case "unknowncontour:"
                    If Len(PruefText11) > 15 Then
                        Calibrator.CurveSeqment.UnbekannteKontur = Mid(PruefText11, 16)
                    End If
            End Select

            ' The level test comes after the line has been parsed, so a key on the first line of a
            ' lower level is still stored before the loop stops. Otherwise the walk runs to the
            ' end of the list.
            If pruefText_ebene < Val(StartEbene_) Then
                Exit For
            End If
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Builds a string of Anzahl tab characters, e.g. 3 gives three tabs. Zero or a negative count
    ''' gives "".
    ''' </summary>
    Public Function Tab_(ByVal Anzahl) As Object
        Dim TabStr_ As Object = ""

        For ii = 1 To Anzahl
            TabStr_ = TabStr_ + vbTab
        Next
        Tab_ = TabStr_
    End Function
    ''' <summary>
    ''' The stylus number of a scan segment: its own where it has one (neither empty nor "()"), else
    ''' the element's.
    ''' </summary>
    Public Function SegmentTasterNummer(ByVal SegmentNummer As String, ByVal ElementNummer As String) As String
        ' The test ignores blanks, but the segment number is returned as given, without trimming.
        If Trim(SegmentNummer) <> "" And Trim(SegmentNummer) <> "()" Then Return SegmentNummer
        Return ElementNummer
    End Function
    ''' <summary>
    ''' Escapes the five characters XML reserves, e.g. a&lt;b &amp; "c" becomes a&amp;lt;b &amp;amp;
    ''' &amp;quot;c&amp;quot;. Each character is handled once, so an ampersand produced by an escape
    ''' is not escaped again. Empty input gives "".
    ''' </summary>
    Public Function XML_Sonderzeichen(ByVal InText As String) As String
        Dim OutText_ As String = ""
        Dim S1 As String = ""
        For ii = 1 To Len(InText)
            S1 = Mid(InText, ii, 1)
            ' The double quote is handled before the Select. Its replacement "&quot;" matches none
            ' of the single-character cases, so it passes through unchanged.
            If Asc(S1) = 34 Then S1 = "&quot;" ' Gänsefüßchen
            Select Case S1
                Case "&"
                    S1 = "&amp;" ' & aufteilen in 'kaufmännisches und'
                Case "'"
                    S1 = "&apos;" 'Hochkommata [auch AUF-Zeichen: ´]
                Case "<"
                    S1 = "&lt;" 'Gleich/kleiner Zeichen Öffnen
                Case ">"
                    S1 = "&gt;" 'Gleich/kleiner Zeichen Schließen
            End Select
            OutText_ = OutText_ & S1
        Next
        XML_Sonderzeichen = OutText_
    End Function

    ''' <summary>
    ''' Splits a special line into Calibrator.SonderZeile: an order number in [ ], a direction in (
    ''' ), and a comma list after the ")". For example "(X) 1, 2, 3 [2]" gives ReihenFolge 2,
    ''' Richtung "X" and Values "1", "2", "3". The result lives in the shared structure; the return
    ''' value is "".
    ''' </summary>
    Public Function SonderZeileInit(ByVal InText As String)
        Dim Pos1 As Integer = 0
        Dim Pos2 As Integer = 0
        Dim Pos3 As Integer = 0

        ' All fields are reset first, so values from an earlier call never carry over, and a line
        ' without ")" leaves Values empty.
        Calibrator.SonderZeile.Wert = InText
        Calibrator.SonderZeile.ReihenFolge = 0
        Calibrator.SonderZeile.Richtung = ""
        Calibrator.SonderZeile.Type = ""
        Calibrator.SonderZeile.Values = New List(Of String)

        Pos1 = InStr(Calibrator.SonderZeile.Wert, "[")
        Pos2 = InStr(Pos1 + 1, Calibrator.SonderZeile.Wert, "]")
        If Pos2 > Pos1 Then
            Calibrator.SonderZeile.ReihenFolge = CInt(Val(Mid(Calibrator.SonderZeile.Wert, Pos1 + 1, Pos2 - Pos1 - 1)))
            Calibrator.SonderZeile.Wert = Trim(Left(Calibrator.SonderZeile.Wert, Pos1 - 1))
        End If
        ' Anything from a degree sign onwards is dropped from the value text.
        Pos3 = InStr(Calibrator.SonderZeile.Wert, "°")
        If Pos3 > 0 Then
            Calibrator.SonderZeile.Wert = Trim(Left(Calibrator.SonderZeile.Wert, Pos3 - 1))
        End If
        ' The parentheses are searched in the original InText, so positions are unaffected by the
        ' cuts made above.
        Pos1 = InStr(InText, "(")
        Pos2 = InStr(InText, ")")
        If Pos2 > Pos1 Then
            Calibrator.SonderZeile.Richtung = Mid(InText, Pos1 + 1, Pos2 - Pos1 - 1)
        End If
        If Pos2 > 0 Then
            Calibrator.SonderZeile.Wert = Trim(Mid(Calibrator.SonderZeile.Wert, Pos2 + 1))
            Dim Strings As String() = Calibrator.SonderZeile.Wert.Split(","c)
            For i = 0 To Strings.Count - 1
                Calibrator.SonderZeile.Values.Add(Trim(Strings(i)))
            Next
        End If

        SonderZeileInit = ""

    End Function
    ''' <summary>
    ''' Builds a direction text from an angle in radians and the dominant axis of Z_Vector. With "0
    ''' 0 1" and π/2 the axis is Z, giving cos ≈ 0 and sin 1, so "0 1 0". Z_Vector must hold three
    ''' numbers separated by single spaces.
    ''' </summary>
    Public Function WinkelInVektor(ByVal WinkelWert As Double, ByVal Z_Vector As String) As String
        Dim RueckgabeWert As String = "0 0 1"
        Dim pos1 As Integer
        Dim pos2 As Integer
        Dim Strings(3) As String, Drehachse As String = "Z"

        pos1 = InStr(Trim(Z_Vector), " ")
        pos2 = InStr(pos1 + 1, Trim(Z_Vector), " ")

        Strings(1) = Trim(Trim(Left(Trim(Z_Vector), pos1 - 1)))
        Strings(2) = Trim(Mid(Trim(Z_Vector), pos1 + 1, pos2 - pos1 - 1))
        Strings(3) = Trim(Mid(Trim(Z_Vector), pos2 + 1))

        ' An axis is chosen only if its absolute component is strictly the largest, so a tie such
        ' as "1 1 0" keeps the default "Z".
        If Math.Abs(Val(Strings(1))) > Math.Abs(Val(Strings(2))) And Math.Abs(Val(Strings(1))) > Math.Abs(Val(Strings(3))) Then
            If Val(Strings(1)) < 0 Then Drehachse = "-X" Else Drehachse = "X"
        End If

        If Math.Abs(Val(Strings(2))) > Math.Abs(Val(Strings(1))) And Math.Abs(Val(Strings(2))) > Math.Abs(Val(Strings(3))) Then
            If Val(Strings(2)) < 0 Then Drehachse = "-Y" Else Drehachse = "Y"
        End If

        If Math.Abs(Val(Strings(3))) > Math.Abs(Val(Strings(1))) And Math.Abs(Val(Strings(3))) > Math.Abs(Val(Strings(2))) Then
            If Val(Strings(3)) < 0 Then Drehachse = "-Z" Else Drehachse = "Z"
        End If


        Dim Winkel As Double = WinkelWert
        Dim Sin_ As Double = Math.Sin(Winkel)
        Dim Cos_ As Double = Math.Cos(Winkel)
        Select Case LCase(Drehachse)
            Case "x"
                ' Rounding to 10 places turns tiny results such as cos(π/2) ≈ 6e-17 into 0, and
                ' the Replace removes a culture comma. For example "-1 0 0" gives axis "-X" and
                ' the text "0 sin cos".
                RueckgabeWert = "0 " & Math.Round(Cos_, 10).ToString.Replace(",", ".") & " " & Math.Round(Sin_, 10).ToString.Replace(",", ".")
            Case "-x"
                RueckgabeWert = "0 " & Math.Round(Sin_, 10).ToString.Replace(",", ".") & " " & Math.Round(Cos_, 10).ToString.Replace(",", ".")
            Case "y"
                RueckgabeWert = Math.Round(Sin_, 10).ToString.Replace(",", ".") & " 0 " & Math.Round(Cos_, 10).ToString.Replace(",", ".")
            Case "-y"
                RueckgabeWert = Math.Round(Cos_, 10).ToString.Replace(",", ".") & " 0 " & Math.Round(Sin_, 10).ToString.Replace(",", ".")
            Case "z"
                RueckgabeWert = Math.Round(Cos_, 10).ToString.Replace(",", ".") & " " & Math.Round(Sin_, 10).ToString.Replace(",", ".") & " 0"
            Case "-z"
                RueckgabeWert = Math.Round(Sin_, 10).ToString.Replace(",", ".") & " " & Math.Round(Cos_, 10).ToString.Replace(",", ".") & " 0"
            Case Else
                RueckgabeWert = Math.Round(Cos_, 10).ToString.Replace(",", ".") & " " & Math.Round(Sin_, 10).ToString.Replace(",", ".") & " 0"
        End Select
        Return RueckgabeWert
    End Function
End Module
