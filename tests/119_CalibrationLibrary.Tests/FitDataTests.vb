Imports Xunit

''' <summary>
''' The best-fit data of a hole pattern (Suche_Einpassdaten), read while the plan's record
''' numbers are built for a characteristic evaluated with a 2D fit.
''' </summary>
Public Class FitDataTests
    Implements IDisposable

    Private ReadOnly root As String = IO.Path.Combine(IO.Path.GetTempPath(), "FitDataTests", Guid.NewGuid().ToString("N"))

    Public Sub Dispose() Implements IDisposable.Dispose
        If IO.Directory.Exists(root) Then IO.Directory.Delete(root, True)
    End Sub

    Private Shared Function Lines(ParamArray text() As String) As String
        Return String.Join("", text.Select(Function(l) "#" & l & vbCrLf))
    End Function

    ' The pattern is the last block of the constructed geometry: its evaluation: section, the fit
    ' method after it and the list's end follow within ten lines.
    <Fact>
    Public Sub FitAtTheEndOfThePlanKeepsItsMethod()
        Dim position As String = Lines("('Pos1' ' ->'", "(", "OMCFPosition", "identifier: 'Pos1'", "featureElement:", "(", "OMCFElementFE",
                                       "identifier: 'Fit1'", ")", "evaluation:", "omgeofit2d", "tolerance:", "(", "upperTolerance: 0.1d", "))")
        Dim fit As String = Lines("('Fit1' ' ->'", "(", "OMGeoFit2DPattern", "identifier: 'Fit1'", "toleranceZone:", "(",
                                  "(", "OMCFElementFE", "identifier: 'P1'", ")", "(", "OMCFElementFE", "identifier: 'P2'", ")",
                                  "evaluation:", "omgeofit2d", "evalType:", "bestFit", "maxRotationValue: 0.0)", "))")
        Dim converter As CalibrationLibrary.Calibrator = PlanFolder.NewConverter(root,
            Lines(")", "constructedGeo:"), position & Lines(")", "constructedGeo:"),
            Lines(")", "measurement:"), fit & Lines(")", "measurement:"))
        PlanFolder.RunSteps(converter, "Lese_INSPECTION")

        Assert.Equal(0, converter.FatalErrors)
        Assert.Equal("bestFit", converter.Einpassung.Einpassmethode)
        Assert.Equal({"P1", "P2"}, converter.Einpassung.Elemente.ToArray())
        ' The omgeofit2d line right after evaluation: takes one element off the count.
        Assert.Equal(1, converter.Einpassung.ElementZaehler)
        Assert.Equal("P2", converter.SatzNr_PM("Pos1").RefMMNR)
    End Sub

End Class
