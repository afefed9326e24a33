Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports PcdmisSettings

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, not from the finalizer, so only then
        ' are managed components released; components stays Nothing when the designer added none.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call must run on both paths so the form still frees its window handle and child
        ' controls when disposed from the finalizer.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region " Declarations "
    ''' <summary>
    ''' Declare Auto binds to the ANSI or Unicode entry point of user32 at run time; the call
    ''' returns IntPtr.Zero when no top-level window matches, and either argument may be Nothing to
    ''' match any.
    ''' </summary>
    Private Declare Auto Function FindWindow Lib "user32" (ByVal lpClassName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpWindowName As String) As IntPtr

    Private myQdasData As PcdQdas_ObjectLibrary.classQdasData                     'Die Qdasdaten die vom ExportDialog erstellt werden bzw. von der XML-Datei importiert werden


    Private myMouseLocation As DataGridViewCellEventArgs
    Private intDimCounter As Integer
    Private myCurCharacteristicsCollection As PcdQdas_ObjectLibrary.CollectionCharacteristicsData
    Private updateStatXmlFile As String
    Private myValueBeforeEdit As String
    Private myValueAfterEdit As String
    Private myFindReplaceForm As FormFindReplace


    Private myErrorCounter As ErrorCounter             'Objekt über den Fehlerstatus in den Qdas-Grids

    ' Dateinamen und Dateiinhalt für das Inifile 

    Private gQdasDataFileLastWriteTime As Date



    ''' <summary>
    ''' None of the help URLs or paths start or end with a slash, so joining any two of them needs
    ''' UrlSeparator between the parts.
    ''' </summary>
    Private Const DefaultWebHelpUrl As String = "http://docs.vendor.example/pcdmis"
    Private Const LocalHelpCenterString As String = "helpcenter/mergedProjects/qdasconfigurator"
    Private Const UrlSeparator = "/"
    ''' <summary>
    ''' The part after the # is a fragment, which the browser keeps and does not send to the server,
    ''' so the page selection happens on the client side.
    ''' </summary>
    Private Const WebHelpQueryString As String = "helpcenter/index.htm?rhcsh=1&rhnewwnd=0#t=mergedProjects/qdasconfigurator"
    Private Const LocalHelpUrlStart As String = "file:///"


#End Region
End Class
