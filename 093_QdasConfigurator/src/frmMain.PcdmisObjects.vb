' Connects the form to a running PC-DMIS session and turns PC-DMIS dimension types into Q-DAS
' field values. InitializePcdmisObjects fills the shared globals (application, active part
' program, its commands, default display precision), and ReleasePcdmisObjects clears them again.
' SelectTypeOfLimit and getK2009 take a command type, either a numeric OBTYPE string or an "FCF_n"
' tag, and map it to a code. They then look that code up in a language-specific XML file of
' predefined values and return "Value | Description". Option Compare Text makes every = and Select
' Case string comparison in this file case-insensitive, but String.Contains still compares
' case-sensitively.
Option Compare Text

Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization
Imports PcdmisSettings
Imports QDAS_ExportLibrary
Imports PcdQdas_ObjectLibrary


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Methods"

    ''' <summary>
    ''' Returns the K2120 entry for a command type as "Value | Description". Callers pass either a
    ''' numeric OBTYPE value as text or an "FCF_n" tag. Each branch reduces the type to code 1 or 2,
    ''' and that code is the key searched for in the K2120 file.
    ''' </summary>
    Public Function SelectTypeOfLimit(ByVal cmdType As String) As String
        Dim typeOfLimit As String
        ' The file is read from disk on every call, before the type is looked at, so a missing or
        ' unreadable K2120.<language>.xml fails the call whatever cmdType is.
        Dim defFCollection As CollectionDefinedFieldContents = CollectionDefinedFieldContents.XmlDeserializeDefinedFieldContents(Path.Combine(gPredefinedValuesFolder, "K2120." & gsLanguage & ".xml"))
        Dim classDefinedFieldContent As classDefinedFieldContent

        ' Contains is case-sensitive, so only the upper-case "FCF_" prefix selects the string
        ' branch. Any other text goes to the enum conversion below.
        If cmdType.Contains("FCF_") = False Then
            ' Converting a String to an enum goes through a numeric conversion, so cmdType must
            ' hold the number of an OBTYPE member. Text that is not numeric throws an
            ' InvalidCastException here.
            Select Case CType(cmdType, PCDLRN.OBTYPE)
                Case PCDLRN.OBTYPE.DIMENSION_3D_ANGLE, PCDLRN.OBTYPE.DIMENSION_2D_ANGLE
                    ' typeOfLimit is a String, so the integer 1 or 2 is stored as "1" or "2", and
                    ' that text is what Search receives.
                    typeOfLimit = 1  'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_3D_DISTANCE, PCDLRN.OBTYPE.DIMENSION_2D_DISTANCE
                    typeOfLimit = 1  'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_A_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_ANGULARITY
                    typeOfLimit = 2 ' K2120 = 9202
                Case PCDLRN.OBTYPE.DIMENSION_CIRCULAR_RUNOUT
                    typeOfLimit = 2 ' K2120 = 9202
                Case PCDLRN.OBTYPE.DIMENSION_ROUNDNESS
                    typeOfLimit = 2 ' K2120 = 9202
                Case PCDLRN.OBTYPE.DIMENSION_COAXIALITY
                    typeOfLimit = 2 ' K2120 = 9202
                Case PCDLRN.OBTYPE.DIMENSION_CONCENTRICITY
                    typeOfLimit = 2 ' K2120 = 9202
                Case PCDLRN.OBTYPE.DIMENSION_CYLINDRICITY
                    typeOfLimit = 2 ' K2120 = 9202
                Case PCDLRN.OBTYPE.DIMENSION_D_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_FLATNESS
                    typeOfLimit = 2 ' K2120 = 9202
                Case PCDLRN.OBTYPE.DIMENSION_FLATNESS_LOCATION
                    typeOfLimit = 2 ' K2120 = 9202
                Case PCDLRN.OBTYPE.DIMENSION_H_LOCATION
                    typeOfLimit = 1 ' K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_KEYIN
                    typeOfLimit = 1 ' K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_L_LOCATION
                    typeOfLimit = 1 ' K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_PA_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_PARALLELISM
                    typeOfLimit = 2 'K2120 = 9202
                Case PCDLRN.OBTYPE.DIMENSION_PD_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_PERPENDICULARITY
                    typeOfLimit = 2 'K2120 = 9202
                Case PCDLRN.OBTYPE.DIMENSION_PR_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_PROFILE
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_PROFILE_LINE
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_R_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_ROUNDNESS_LOCATION
                    typeOfLimit = 2 'K2120 = 9202
                Case PCDLRN.OBTYPE.DIMENSION_RS_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_RT_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_S_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_STRAIGHTNESS
                    typeOfLimit = 2 'K2120 = 9202
                Case PCDLRN.OBTYPE.DIMENSION_STRAIGHTNESS_LOCATION
                    typeOfLimit = 2 'K2120 = 9202
                Case PCDLRN.OBTYPE.DIMENSION_SYMMETRY
                    typeOfLimit = 2 'K2120 = 9202
                Case PCDLRN.OBTYPE.DIMENSION_T_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_RUNOUT
                    typeOfLimit = 2 'K2120 = 9202
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_D1_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_D2_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_D3_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_DD_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_DF_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_DIAM_LOCATION
                    typeOfLimit = 2 'K2120 = 9202
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_FLATNESS_LOCATION
                    typeOfLimit = 2 'K2120 = 9202
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_LD_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_LF_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_PA_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_PR_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_ROUNDNESS_LOCATION
                    typeOfLimit = 2 'K2120 = 9202
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_STRAIGHTNESS_LOCATION
                    typeOfLimit = 2 'K2120 = 9202
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_WD_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_WF_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_X_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_Y_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_Z_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_X_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_Y_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                Case PCDLRN.OBTYPE.DIMENSION_Z_LOCATION
                    typeOfLimit = 1 'K2120 = 9201
                ' Unlisted types fall here, including the temperature and roughness types that
                ' getK2009 handles. Example: PART_TEMPERATURE gives "1".
                Case Else
                    typeOfLimit = 1 ' K2120 = 9201
            End Select
        Else
            ' Under Option Compare Text a tag such as "fcf_2" would also match "FCF_2", but the
            ' Contains test above already sends lower-case tags to the enum branch.
            Select Case cmdType
                Case "FCF_1"
                    typeOfLimit = 1
                Case "FCF_2"
                    typeOfLimit = 2
                Case "FCF_3"
                    typeOfLimit = 1
                Case "FCF_4"
                    typeOfLimit = 1
                Case "FCF_5"
                    typeOfLimit = 2
                Case "FCF_6"
                    typeOfLimit = 2
                Case "FCF_7"
                    typeOfLimit = 2
                Case "FCF_8"
                    typeOfLimit = 2
                Case "FCF_9"
                    typeOfLimit = 2
                Case "FCF_10"
                    typeOfLimit = 2
                Case "FCF_11"
                    typeOfLimit = 2
                Case "FCF_12"
                    typeOfLimit = 2
                Case "FCF_13"
                    typeOfLimit = 2
                Case "FCF_14"
                    typeOfLimit = 2
                Case "FCF_15"
                    typeOfLimit = 2
                Case "FCF_16"
                    typeOfLimit = 2
                Case "FCF_17"
                    typeOfLimit = 2
                Case "FCF_18"
                    typeOfLimit = 2
                Case "FCF_19"
                    typeOfLimit = 1
                ' Only FCF_1 to FCF_19 are listed, so FCF_20 and FCF_21, which getK2009 does
                ' handle, take the value 1 here.
                Case Else
                    typeOfLimit = 1 ' K2120 = 9201
            End Select
        End If
        ' Search is expected to return a List(Of classDefinedFieldContent), and the first match is
        ' used. If the file has no entry for the code, indexing element 0 throws.
        classDefinedFieldContent = CType(defFCollection.Search(typeOfLimit), List(Of classDefinedFieldContent))(0)
        ' Example: DIMENSION_FLATNESS gives code "2", so the result is "2 | " followed by that
        ' entry's Description text from the file.
        Return classDefinedFieldContent.Value.ToString & " | " & classDefinedFieldContent.Description
    End Function

    ''' <summary>
    ''' Computes the default number of decimal places for displayed dimensions. It reads the PC-DMIS
    ''' option, defaulting to 4, and uses one place fewer when the active part program is in
    ''' millimetres.
    ''' </summary>
    Public Function GetDefaultDisplayPrecision(ByVal pcdApp As PCDLRN.Application) As Integer
        ' The registry is read through the global gPcdApp, not the pcdApp argument, so gPcdApp
        ' must already be set. InitializePcdmisObjects passes gPcdApp itself, so both refer to the
        ' same object there.
        Dim defPrecision As Integer = gPcdApp.GetRegistryInt("Option", "DimensionDecimalPlaces", 4)
        ' Example: with no stored option the value is 4, and in a millimetre program it becomes 3.
        ' Any other unit keeps the stored value unchanged.
        If pcdApp.ActivePartProgram.Units = PCDLRN.UNITTYPE.MM Then
            defPrecision -= 1
        End If
        Return defPrecision
    End Function

    ''' <summary>
    ''' Connects to PC-DMIS and fills the shared globals the rest of the form reads: gPcdApp,
    ''' gPcdPart, gPcdActivePartName, gPcdCmds and gPcdDisplayPrecisionDefault. It returns False
    ''' without touching them when no part program is ready. It throws, with a localized message,
    ''' when the connection or part program cannot be obtained.
    ''' </summary>
    Public Function InitializePcdmisObjects(Optional ByVal versionString As String = "") As Boolean
        Try

            ' versionString is passed straight to IsPartProgramReadyToRead. If that check fails,
            ' none of the globals below are assigned.
            If IsPartProgramReadyToRead(versionString) Then
                Try
                    ' GetObject with an empty path and a class name asks COM for a
                    ' PCDLRN.Application object. Any failure here is replaced by the localized
                    ' message, so the original COM error text is not passed on.
                    gPcdApp = GetObject("", "PCDLRN.Application")
                Catch
                    Throw New Exception(gRM.GetString("sFailedToConnectPcdmis"))
                End Try
                ' The application is made visible before the part program is read.
                gPcdApp.Visible = True
                ' The order matters from here on. gPcdApp must be assigned before
                ' GetDefaultDisplayPrecision runs, because that method reads the registry through
                ' the global.
                gPcdPart = gPcdApp.ActivePartProgram
                If gPcdPart IsNot Nothing Then
                    gPcdActivePartName = gPcdPart.FullName
                    gPcdCmds = gPcdPart.Commands()
                    ' The precision is stored once, at connection time, so a later change of units
                    ' or of the option is not picked up until this method runs again.
                    gPcdDisplayPrecisionDefault = GetDefaultDisplayPrecision(gPcdApp)
                Else
                    Throw New Exception(gRM.GetString("sFailToGetPartProgram"))
                End If
            Else
                ' A False return therefore means only that the readiness check failed; every other
                ' problem surfaces as an exception.
                Return False
            End If
            Return True
        Catch ex As Exception
            ' Every exception, including the localized ones thrown above, goes on to the caller.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Drops every shared PC-DMIS reference held by the form and forces a garbage collection. No
    ''' value is assigned to the result, so callers receive the Boolean default, False.
    ''' </summary>
    Public Function ReleasePcdmisObjects() As Boolean
        ' Several of these globals (point, command, dimension, comment and modal command) are not
        ' set in this file; they are cleared here all the same.
        gPcdApp = Nothing
        gPcdPoint = Nothing
        gPcdPart = Nothing
        gPcdCmds = Nothing
        gPcdCmd = Nothing
        gPcdDim = Nothing
        gPcdCommentCmd = Nothing
        gPcdModalCmd = Nothing
        ' Once the references are cleared, the collection lets the runtime's COM wrappers be
        ' finalized, which releases their hold on the PC-DMIS objects.
        GC.Collect()
    End Function

    ''' <summary>
    ''' Returns the K2009 entry for a command type as "Value | Description". Dimension types,
    ''' "FCF_n" tags, temperatures and roughness parameters each map to a numeric code, and anything
    ''' not recognized maps to "0". axis is only read for DIMENSION_START_ROUGHNESS, where it names
    ''' the roughness parameter.
    ''' </summary>
    Private Function getK2009(ByVal commandType As String, Optional ByVal axis As String = "") As String
        Dim k2009Value As String = ""
        ' This uses the same split as SelectTypeOfLimit: a case-sensitive "FCF_" prefix picks the
        ' tag table, and anything else must convert to OBTYPE or the conversion throws.
        If commandType.Contains("FCF_") = False Then
            ' Several PC-DMIS types share one code. For example, all flatness variants give "101",
            ' and the X/Y/Z and TRUE_X/Y/Z locations all give "117".
            Select Case CType(commandType, PCDLRN.OBTYPE)
                Case PCDLRN.OBTYPE.DIMENSION_2D_ANGLE
                    k2009Value = "203"  ' Threedimensional_Angle
                Case PCDLRN.OBTYPE.DIMENSION_2D_DISTANCE
                    k2009Value = "200" ' Threedimensional_Distance
                Case PCDLRN.OBTYPE.DIMENSION_3D_ANGLE
                    k2009Value = "203"  ' Threedimensional_Angle
                Case PCDLRN.OBTYPE.DIMENSION_3D_DISTANCE
                    k2009Value = "200" ' Threedimensional_Distance
                Case PCDLRN.OBTYPE.DIMENSION_A_LOCATION
                    k2009Value = "206" ' Angular_Location
                Case PCDLRN.OBTYPE.DIMENSION_ANGULARITY
                    k2009Value = "106" ' Angularity
                Case PCDLRN.OBTYPE.DIMENSION_CIRCULAR_RUNOUT
                    k2009Value = "112" ' Circular_Runout
                Case PCDLRN.OBTYPE.DIMENSION_ROUNDNESS
                    k2009Value = "102" '  Circularity
                Case PCDLRN.OBTYPE.DIMENSION_COAXIALITY
                    k2009Value = "663" ' Coaxiality
                Case PCDLRN.OBTYPE.DIMENSION_CONCENTRICITY
                    k2009Value = "110" ' Concentricity
                Case PCDLRN.OBTYPE.DIMENSION_CYLINDRICITY
                    k2009Value = "103" ' Cylindricity
                Case PCDLRN.OBTYPE.DIMENSION_D_LOCATION
                    k2009Value = "202" ' ThreeDimensional_Point_Distance
                Case PCDLRN.OBTYPE.DIMENSION_FLATNESS
                    k2009Value = "101" ' Flatness
                Case PCDLRN.OBTYPE.DIMENSION_FLATNESS_LOCATION
                    k2009Value = "101" ' Flatness
                Case PCDLRN.OBTYPE.DIMENSION_H_LOCATION
                    ' The code "0" is also the value returned for unknown types, so the lookup
                    ' below must find an entry for "0" as well.
                    k2009Value = "0" ' ERROR
                Case PCDLRN.OBTYPE.DIMENSION_KEYIN
                    k2009Value = "0" ' ERROR
                Case PCDLRN.OBTYPE.DIMENSION_L_LOCATION
                    k2009Value = "0" ' ERROR
                Case PCDLRN.OBTYPE.DIMENSION_PA_LOCATION
                    k2009Value = "0" ' ERROR
                Case PCDLRN.OBTYPE.DIMENSION_PARALLELISM
                    k2009Value = "108" ' Parallelism
                Case PCDLRN.OBTYPE.DIMENSION_PD_LOCATION
                    k2009Value = "0" ' ERROR
                Case PCDLRN.OBTYPE.DIMENSION_PERPENDICULARITY
                    k2009Value = "107" ' Perpendicularity
                Case PCDLRN.OBTYPE.DIMENSION_PR_LOCATION
                    k2009Value = "0" ' ERROR
                Case PCDLRN.OBTYPE.DIMENSION_PROFILE_LINE
                    k2009Value = "104" ' Profile_Along
                Case PCDLRN.OBTYPE.DIMENSION_PROFILE
                    k2009Value = "105" ' Profile_Surface
                Case PCDLRN.OBTYPE.DIMENSION_R_LOCATION
                    k2009Value = "201" ' ThreeDimensional_Point_Radial_Distance
                Case PCDLRN.OBTYPE.DIMENSION_ROUNDNESS_LOCATION
                    k2009Value = "102" '   Circularity
                Case PCDLRN.OBTYPE.DIMENSION_RS_LOCATION
                    k2009Value = "0" ' ERROR
                Case PCDLRN.OBTYPE.DIMENSION_RT_LOCATION
                    k2009Value = "0" ' ERROR
                Case PCDLRN.OBTYPE.DIMENSION_S_LOCATION
                    k2009Value = "0" ' ERROR
                Case PCDLRN.OBTYPE.DIMENSION_STRAIGHTNESS
                    k2009Value = "100" ' Straightness
                Case PCDLRN.OBTYPE.DIMENSION_STRAIGHTNESS_LOCATION
                    k2009Value = "100" ' Straightness
                Case PCDLRN.OBTYPE.DIMENSION_SYMMETRY
                    k2009Value = "111" ' Symmetry
                Case PCDLRN.OBTYPE.DIMENSION_T_LOCATION
                    k2009Value = "0" ' ERROR
                Case PCDLRN.OBTYPE.DIMENSION_RUNOUT
                    k2009Value = "113" ' Total_Runout
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_D1_LOCATION
                    k2009Value = "202" ' ThreeDimensional_Point_Distance
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_D2_LOCATION
                    k2009Value = "202" ' ThreeDimensional_Point_Distance
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_D3_LOCATION
                    k2009Value = "202" ' ThreeDimensional_Point_Distance
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_DD_LOCATION
                    k2009Value = "202" ' ThreeDimensional_Point_Distance
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_DF_LOCATION
                    k2009Value = "202" ' ThreeDimensional_Point_Distance
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_DIAM_LOCATION
                    k2009Value = "109" ' Diameter_Locations
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_FLATNESS_LOCATION
                    k2009Value = "101" ' Planarity_Locations
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_LD_LOCATION
                    k2009Value = "0" ' ERROR
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_LF_LOCATION
                    k2009Value = "0" ' ERROR
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_PA_LOCATION
                    k2009Value = "117" ' Tweodimensional_Axis_Midplane
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_PR_LOCATION
                    k2009Value = "117" ' Tweodimensional_Axis_Midplane
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_ROUNDNESS_LOCATION
                    k2009Value = "102" ' Circularity
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_STRAIGHTNESS_LOCATION
                    k2009Value = "100" ' Straightness
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_WD_LOCATION
                    k2009Value = "0" ' ERROR
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_WF_LOCATION
                    k2009Value = "0" ' ERROR
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_X_LOCATION
                    k2009Value = "117" ' Tweodimensional_Axis_Midplane
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_Y_LOCATION
                    k2009Value = "117" ' Tweodimensional_Axis_Midplane
                Case PCDLRN.OBTYPE.DIMENSION_TRUE_Z_LOCATION
                    k2009Value = "117" ' Tweodimensional_Axis_Midplane
                Case PCDLRN.OBTYPE.DIMENSION_X_LOCATION
                    k2009Value = "117" ' Tweodimensional_Axis_Midplane
                Case PCDLRN.OBTYPE.DIMENSION_Y_LOCATION
                    k2009Value = "117" ' Tweodimensional_Axis_Midplane
                Case PCDLRN.OBTYPE.DIMENSION_Z_LOCATION
                    k2009Value = "117" ' Tweodimensional_Axis_Midplane
                ' The four temperature types choose between two codes through IsTempCompCelsius:
                ' "250" when it returns True, otherwise "251".
                Case PCDLRN.OBTYPE.X_TEMPERATURE
                    If IsTempCompCelsius() Then
                        k2009Value = "250" 'Temperature_deg_C
                    Else
                        k2009Value = "251"  'Temperature_deg_F
                    End If
                Case PCDLRN.OBTYPE.Y_TEMPERATURE
                    If IsTempCompCelsius() Then
                        k2009Value = "250" 'Temperature_deg_C
                    Else
                        k2009Value = "251"  'Temperature_deg_F
                    End If
                Case PCDLRN.OBTYPE.Z_TEMPERATURE
                    If IsTempCompCelsius() Then
                        k2009Value = "250" 'Temperature_deg_C
                    Else
                        k2009Value = "251"  'Temperature_deg_F
                    End If
                Case PCDLRN.OBTYPE.PART_TEMPERATURE
                    If IsTempCompCelsius() Then
                        k2009Value = "250" 'Temperature_deg_C
                    Else
                        k2009Value = "251"  'Temperature_deg_F
                    End If
                ' Roughness parameters are told apart by the axis text. With the default empty
                ' axis, none of the tests match and the result is "0".
                Case PCDLRN.OBTYPE.DIMENSION_START_ROUGHNESS
                    ' The = tests are case-insensitive under Option Compare Text, but Contains is
                    ' not. Example: "ra" matches "Ra" and gives "152"; "Ra(0.8)" contains "Ra("
                    ' and also gives "152"; "ra(0.8)" matches neither and falls through.
                    If axis = "Rz" Or axis.Contains("Rz(") Then
                        k2009Value = "150" '  Maximum_Height_Rz
                    ElseIf axis = "Rt" Then
                        k2009Value = "151" '  Total_Height_Nominal_Roughness_Rt
                    ElseIf axis = "Ra" Or axis.Contains("Ra(") Then
                        k2009Value = "152" '  Average_Roughness_Ra
                    ElseIf axis = "Pt" Then
                        k2009Value = "153" '   Total_Height_Primary_Profile_Pt
                    ElseIf axis = "Rk" Then
                        k2009Value = "154" '  Core_Height_Rk
                    ElseIf axis = "Rpk" Then
                        k2009Value = "155" '  Height_Reduced_Peak_Rpk
                    ElseIf axis = "Rvk" Then
                        k2009Value = "156" '  Height_Reduced_Valley_Rvk
                    ElseIf axis = "Wt" Then
                        k2009Value = "157" '   Waviness_Height_Total_Wt
                    ElseIf axis = "Pmr" Then
                        k2009Value = "160" ' Percentage_Material_Ratio_Pmr
                    ElseIf axis = "Mr1" Then
                        k2009Value = "161" '   Peak_Material_Portion_Mr1
                    ElseIf axis = "Mr2" Then
                        k2009Value = "162" '  Valley_Material_Portion_Mr2
                    ElseIf axis.Contains("Rmr") Then
                        k2009Value = "193" '  Percentage_Material_Ratio
                    Else
                        k2009Value = "0" ' ERROR
                    End If
                ' Non-dimension OBTYPE values other than the temperatures and roughness also end
                ' here with "0".
                Case Else
                    k2009Value = "0" ' ERROR
            End Select

        Else
            ' FCF_1 to FCF_21 each have a code, and any other tag gives "0".
            Select Case commandType
                Case "FCF_1"
                    k2009Value = "117" 'Tweodimensional_Axis_Midplane
                Case "FCF_2"
                    k2009Value = "109" ' Diameter_Locations
                Case "FCF_3"
                    k2009Value = "200" 'Threedimensional_Distance
                Case "FCF_4"
                    k2009Value = "203"  'Threedimensional_Angle
                Case "FCF_5"
                    k2009Value = "110" 'Concentricity
                Case "FCF_6"
                    k2009Value = "663" 'Coaxiality
                Case "FCF_7"
                    k2009Value = "102" 'Roundness
                Case "FCF_8"
                    k2009Value = "103" 'Cylindricity
                Case "FCF_9"
                    k2009Value = "100" 'Straightness
                Case "FCF_10"
                    k2009Value = "101" 'Flatness
                Case "FCF_11"
                    k2009Value = "107" 'Perpendicularity
                Case "FCF_12"
                    k2009Value = "108" 'Parallelism
                Case "FCF_13"
                    k2009Value = "113" 'Total_Runout
                Case "FCF_14"
                    k2009Value = "112" 'Circular_Runout
                Case "FCF_15"
                    k2009Value = "105" 'Profile_Surface
                Case "FCF_16"
                    k2009Value = "104" 'Profile_Along
                Case "FCF_17"
                    k2009Value = "106" 'Angularity
                Case "FCF_18"
                    k2009Value = "111" 'Symmetry
                Case "FCF_19"
                    ' FCF_19 is deliberately mapped to "0", the same code as unknown types, so it
                    ' returns the same entry.
                    k2009Value = "0" 'Gear Profile (Not used in Qdas format)
                ' FCF_20 and FCF_21 are handled here but have no case in SelectTypeOfLimit, which
                ' gives them the default limit type 1.
                Case "FCF_20"
                    k2009Value = "201" 'Radial_Distance
                Case "FCF_21"
                    k2009Value = "202" 'Point_Locations
                Case Else
                    k2009Value = "0" 'ERROR
            End Select
        End If

        ' Unlike SelectTypeOfLimit, the file is read only after the code is chosen. It is still
        ' read on every call.
        Dim defFCollection As CollectionDefinedFieldContents = CollectionDefinedFieldContents.XmlDeserializeDefinedFieldContents(Path.Combine(gPredefinedValuesFolder, "K2009." & gsLanguage & ".xml"))
        Dim classDefinedFieldContent As classDefinedFieldContent
        ' The first match for the chosen code is used. If the K2009 file lacks that code, "0"
        ' included, indexing element 0 throws.
        classDefinedFieldContent = CType(defFCollection.Search(k2009Value), List(Of classDefinedFieldContent))(0)
        ' Example: "FCF_6" gives code "663", so the result is "663 | " followed by that entry's
        ' Description.
        Return classDefinedFieldContent.Value.ToString & " | " & classDefinedFieldContent.Description

    End Function

#End Region

End Class
