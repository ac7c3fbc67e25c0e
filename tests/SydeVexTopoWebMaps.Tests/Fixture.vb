Imports System.IO
Imports Xunit

' The tests share the plug-in's module state (TwConv, TwEPSG, the licence client) and the data folder.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A data folder and settings of the tests' own (XDG_CONFIG_HOME, XDG_DATA_HOME), holding the shipped
''' SRID.csv, and a new drawing.
''' </summary>
Public Module Fixture
    Private ready As Boolean

    Public ReadOnly Property BinDir As String
        Get
            Return Path.GetDirectoryName(GetType(Fixture).Assembly.Location)
        End Get
    End Property

    Public Sub Init()
        If Not ready Then
            Dim home As String = Path.Combine(Path.GetTempPath(), "twm-tests-" & Process.GetCurrentProcess().Id)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", home)
            ' My.Settings' user.config (Mono keeps it under XDG_DATA_HOME) starts from the defaults.
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", home)
            Directory.CreateDirectory(SydeVex.TopoWebMaps.GetCDir())
            File.Copy(Path.Combine(BinDir, "..", "Resources", "SRID.csv"), SydeVex.TopoWebMaps.GetCDir() & "\SRID.csv", True)
            ready = True
        End If
        SydeVex.TopoWebMaps.TwEPSG = "2100"
        If SydeVex.TopoWebMaps.TwConv Is Nothing Then SydeVex.TopoWebMaps.TwConv = New SydeVex.TopoWebMaps.CoordConvert.TwCoordConvert
        Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.Add("")
    End Sub
End Module
