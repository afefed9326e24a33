Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports System.Xml
Imports Xunit

''' <summary>
''' Converts the small plan folder Plan/TestPart (inspset, inspection, username, geoactuals,
''' calibData) into the compact plan XML. CalypsoTestplanJob.Run refuses to run after its expiry
''' date, so the conversion test calls the reading steps of Run itself, in Run's order.
''' </summary>
Public Class CalibrationLibraryTests
    Implements IDisposable

    Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), "CalibrationLibraryTests", Guid.NewGuid().ToString("N"))

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(root) Then Directory.Delete(root, True)
    End Sub

    <Fact>
    Public Sub ReadsThePlanFolderIntoThePlanXml()
        Dim converter As CalibrationLibrary.Calibrator = PlanFolder.NewConverter(root)

        ' The steps of CalypsoTestplanJob.Run, then the save the plan converter calls afterwards.
        PlanFolder.RunSteps(converter, "Data_Export")
        converter.Save_XML_Document().Wait()

        Assert.Equal(0, converter.FatalErrors)
        Assert.Equal(0, converter.Warnings)
        Dim doc As New XmlDocument()
        doc.Load(Path.Combine(converter.Inspection_FilePath, "TestPart_KOMP.xml"))
        Dim text = Function(xpath As String) doc.SelectSingleNode(xpath).InnerText.Trim()

        Assert.Equal("TestPart", doc.SelectSingleNode("/convertZCal/part/@name").Value)
        Assert.Equal("mm", text("/convertZCal/globalparameters/unit"))
        Assert.Equal("true", text("/convertZCal/globalparameters/stylus_systems/stylus_system[@name='Master']/caa"))

        ' The alignment: spatial rotation on the plane, origin in X and Y on the circle.
        Dim csys As String = "/convertZCal/csys_data/csys[@name='Ausrichtung1']"
        Assert.Equal("PCS", text(csys & "/cstype"))
        Assert.Equal("Plane1", text(csys & "/spatial_rotation_feature"))
        Assert.Equal("Z", text(csys & "/spatial_axis"))
        Assert.Equal("Circle1", text(csys & "/x_origin_feature"))
        Assert.Equal("Plane1", text(csys & "/z_origin_feature"))

        ' The features in plan order, mapped to the converter's names.
        Assert.Equal({"Plane1", "Circle1"}, doc.SelectNodes("/convertZCal/me_data/me/@uid").Cast(Of XmlNode).Select(Function(n) n.Value).ToArray())
        Dim circle As String = "/convertZCal/me_data/me[@uid='Circle1']"
        Assert.Equal("circle", text(circle & "/template/feature"))
        Assert.Equal("measured", text(circle & "/template/creationmethod"))
        Assert.Equal("cartesian", text(circle & "/geometry/coordinatetype"))
        Assert.Equal("10.00000000000000", text(circle & "/geometry/x_coordinate"))
        Assert.Equal("-5.00000000000000", text(circle & "/geometry/z_coordinate"))
        Assert.Equal("0.00000000000000 ; 0.00000000000000 ; 1.00000000000000", text(circle & "/geometry/z_vector"))
        Assert.Equal("10.00000000000000", text(circle & "/geometry/diameter"))
        Assert.Equal("Diameter1", text(circle & "/usedCharacteristics/ref_characteristic"))
        Assert.Equal("circle_on_plane", text(circle & "/strategy/type"))
        Assert.Equal("8", text(circle & "/strategy/number_of_points"))
        Assert.Equal("T1", text(circle & "/strategy/stylusname"))
        Assert.Equal("3", doc.SelectSingleNode(circle & "/strategy/points/@numberOfPoints").Value)
        Assert.Equal("plane", text("/convertZCal/me_data/me[@uid='Plane1']/template/feature"))

        ' The characteristics with their feature, nominal value and tolerances.
        Dim diameter As String = "/convertZCal/pmi_data/pmi[@uid='Diameter1']"
        Assert.Equal("location", text(diameter & "/fdtkind"))
        Assert.Equal("d", text(diameter & "/dimensiontype"))
        Assert.Equal("Circle1", text(diameter & "/me"))
        Assert.Equal("10.00000000000000", text(diameter & "/value"))
        Assert.Equal("0.10000000000000", text(diameter & "/uppertol"))
        Assert.Equal("-0.10000000000000", text(diameter & "/lowertol"))
        Assert.Equal("flatness", text("/convertZCal/pmi_data/pmi[@uid='Flatness1']/fdtkind"))
    End Sub

    ' A key that a mapping file names twice (keys are read in any case) keeps its first value and
    ' stops no later mapping file from loading.
    <Fact>
    Public Sub RepeatedMappingKeyKeepsTheLaterMaps()
        Dim converter As CalibrationLibrary.Calibrator = PlanFolder.NewConverter(root)
        System.IO.File.AppendAllText(Path.Combine(converter.UserDataPath, "MappingData", "Feature.map"), "OMGeoCircle=Circle" & vbCrLf)
        PlanFolder.RunSteps(converter, "Data_Export")
        converter.Save_XML_Document().Wait()

        Assert.Equal(0, converter.Warnings)
        Dim doc As New XmlDocument()
        doc.Load(Path.Combine(converter.Inspection_FilePath, "TestPart_KOMP.xml"))
        Dim circle As String = "/convertZCal/me_data/me[@uid='Circle1']"
        Assert.Equal("circle", doc.SelectSingleNode(circle & "/template/feature").InnerText.Trim())
        Assert.Equal("cartesian", doc.SelectSingleNode(circle & "/geometry/coordinatetype").InnerText.Trim())
        Assert.Equal("circle_on_plane", doc.SelectSingleNode(circle & "/strategy/type").InnerText.Trim())
        Assert.Equal("location", doc.SelectSingleNode("/convertZCal/pmi_data/pmi[@uid='Diameter1']/fdtkind").InnerText.Trim())
    End Sub

    <Fact>
    Public Sub ConversionRefusesAfterTheExpiryDate()
        Dim converter As CalibrationLibrary.Calibrator = PlanFolder.NewConverter(root)
        ' Run would create this folder as its first step once past the date check.
        converter.UserDataPath = Path.Combine(converter.UserDataPath, "NotCreated")
        Dim job As Task = converter.ConvertCalypsoTestplan(CancellationToken.None)

        ' The refusal sets the status, then waits in a message box until it is confirmed.
        Dim deadline As Date = Now.AddSeconds(30)
        Dim confirmed As Boolean = False
        Do Until job.IsCompleted OrElse Now > deadline
            If Not confirmed AndAlso Application.OpenForms.Count > 0 AndAlso Application.OpenForms(0).IsHandleCreated Then
                Dim box As Form = Application.OpenForms(0)
                box.Invoke(Sub() box.Close())
                confirmed = True
            End If
            Thread.Sleep(50)
        Loop

        Assert.True(job.Wait(5000))
        Assert.False(DirectCast(job, Task(Of Boolean)).Result)
        Assert.Equal(0, converter.Status.Task)
        Assert.Equal("license expired", converter.Status.TaskComment)
        Assert.False(Directory.Exists(converter.UserDataPath))
        Assert.False(System.IO.File.Exists(Path.Combine(converter.Inspection_FilePath, "TestPart_KOMP.xml")))
    End Sub

    ' Plan values in the XML: 14 decimals with a point in any culture, a "d" exponent as in the
    ' plan files, and text without a number as 0.
    <Theory>
    <InlineData("12.5", "de-DE", "12.50000000000000")>
    <InlineData("-7", "en-US", "-7.00000000000000")>
    <InlineData("1.5d-3", "de-DE", "0.00150000000000")>
    <InlineData("", "en-US", "0.00000000000000")>
    <InlineData("0.10000000000000", "fr-FR", "0.10000000000000")>
    Public Sub FormatValWritesPlanNumbers(ByVal value As String, ByVal culture As String, ByVal expected As String)
        Dim before As CultureInfo = Thread.CurrentThread.CurrentCulture
        Try
            Thread.CurrentThread.CurrentCulture = New CultureInfo(culture)
            Assert.Equal(expected, CalibrationLibrary.Calibrator.FormatVal(value))
        Finally
            Thread.CurrentThread.CurrentCulture = before
        End Try
    End Sub

    ' The rotation angle of a turned axis: the angle between the vectors in degrees, signed for a
    ' rotation about +x by the Y component.
    <Theory>
    <InlineData("x", "0 0.5 0.8660254038", -30.0)>
    <InlineData("x", "0 -0.5 0.8660254038", 30.0)>
    <InlineData("z", "0 1 0", 90.0)>
    <InlineData("y", "-2 0 0", 180.0)>
    <InlineData("-z", "3 0 0", 0.0)>
    Public Sub DrehWinkelAusVectorGivesTheAngleInDegrees(ByVal axis As String, ByVal turned As String, ByVal expected As Double)
        Dim angle As String = CalibrationLibrary.Funktionen.DrehWinkelAusVector(axis, turned).Drehwinkel
        Assert.Equal(expected, Double.Parse(angle, CultureInfo.CurrentCulture), 6)
    End Sub

End Class
