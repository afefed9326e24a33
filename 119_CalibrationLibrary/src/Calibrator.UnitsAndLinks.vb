' Rewrites the Calibrator's Geometry text fields in place, passing each numeric entry through
' Wandlewert with a digit count. Blank entries and "formel" entries are left untouched. Any
' exception is counted in FatalErrors and written to the log. Suche_Verknuepfung returns an empty
' string whatever it is given.
Option Strict Off
Option Explicit On

Imports System
Imports System.Environment

Partial Public Class Calibrator

    ''' <summary>
    ''' Each field is trimmed and compared case-insensitively. Otherwise Val takes the leading
    ''' number, so "12.5mm" becomes 12.5, while "12,5" becomes 12 because Val only accepts "." as
    ''' the decimal point.
    ''' </summary>
    Private Function WandleMassEinheit(VonMassEinheit, InMassEinheit, Nachkommastellen)

        WandleMassEinheit = ""
        Try

            ' Val(Nachkommastellen) turns a non-numeric digit count into 0.
            If Trim(Geometry.X) <> "" And LCase(Trim(Geometry.X)) <> "formel" Then Geometry.X = Wandlewert(Val(Geometry.X), Val(Nachkommastellen))
            If Trim(Geometry.Y) <> "" And LCase(Trim(Geometry.Y)) <> "formel" Then Geometry.Y = Wandlewert(Val(Geometry.Y), Val(Nachkommastellen))
            If Trim(Geometry.Z) <> "" And LCase(Trim(Geometry.Z)) <> "formel" Then Geometry.Z = Wandlewert(Val(Geometry.Z), Val(Nachkommastellen))

            If Trim(Geometry.Diameter2) <> "" And LCase(Trim(Geometry.Diameter2)) <> "formel" Then Geometry.Diameter2 = Wandlewert(Val(Geometry.Diameter2), Val(Nachkommastellen))
            If Trim(Geometry.Radius2) <> "" And LCase(Trim(Geometry.Radius2)) <> "formel" Then Geometry.Radius2 = Wandlewert(Val(Geometry.Radius2), Val(Nachkommastellen))

            If Trim(Geometry.Distance) <> "" And LCase(Trim(Geometry.Distance)) <> "formel" Then Geometry.Distance = Wandlewert(Val(Geometry.Distance), Val(Nachkommastellen))
            ' The tolerances also keep "-" unchanged, since Val("-") would otherwise overwrite it
            ' with a converted 0.
            If Trim(Geometry.TolO) <> "" And LCase(Trim(Geometry.TolO)) <> "-" And LCase(Trim(Geometry.TolO)) <> "formel" Then Geometry.TolO = Wandlewert(Val(Geometry.TolO), Val(Nachkommastellen))
            If Trim(Geometry.TolU) <> "" And LCase(Trim(Geometry.TolU)) <> "-" And LCase(Trim(Geometry.TolU)) <> "formel" Then Geometry.TolU = Wandlewert(Val(Geometry.TolU), Val(Nachkommastellen))
            If Trim(Geometry.SollWert) <> "" And LCase(Trim(Geometry.SollWert)) <> "formel" Then Geometry.SollWert = Wandlewert(Val(Geometry.SollWert), Val(Nachkommastellen))

            If Trim(Geometry.BackawayDistance) <> "" And LCase(Trim(Geometry.BackawayDistance)) <> "formel" Then Geometry.BackawayDistance = Wandlewert(Val(Geometry.BackawayDistance), Val(Nachkommastellen))
            If Trim(Geometry.SafetyDistance) <> "" And LCase(Trim(Geometry.SafetyDistance)) <> "formel" Then Geometry.SafetyDistance = Wandlewert(Val(Geometry.SafetyDistance), Val(Nachkommastellen))

            If Trim(Geometry.SuchWegVor) <> "" And LCase(Trim(Geometry.SuchWegVor)) <> "formel" Then Geometry.SuchWegVor = Wandlewert(Val(Geometry.SuchWegVor), Val(Nachkommastellen))
            If Trim(Geometry.SuchWegNach) <> "" And LCase(Trim(Geometry.SuchWegNach)) <> "formel" Then Geometry.SuchWegNach = Wandlewert(Val(Geometry.SuchWegNach), Val(Nachkommastellen))

            If Trim(Geometry.SpeedInRenvatec) <> "" And LCase(Trim(Geometry.SpeedInRenvatec)) <> "formel" Then Geometry.SpeedInRenvatec = Wandlewert(Val(Geometry.SpeedInRenvatec), Val(Nachkommastellen))

            ' The result is always "", both here and on failure, because of the assignment at the
            ' start.
            WandleMassEinheit = ""

        Catch ex As Exception
            ' Fields converted before the exception keep their new values, so a failure can leave
            ' Geometry partly converted.
            FatalErrors += 1
            Logfile("", vbCrLf & "WandleMassEinheit:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try

    End Function

    '************************************************************************************************************
    Private Function Suche_Verknuepfung(MMNR__ As String)
        ' Every call returns "", regardless of MMNR__.
        Suche_Verknuepfung = ""
    End Function

End Class
