Imports System.IO
Imports SydeVex.TopoWebMaps
Imports Xunit

''' <summary>TwLoad's menu and data files, and the licence gate against the licence service stand-in.</summary>
Public Class LicenceAndLoadTests
    Public Sub New()
        Fixture.Init()
    End Sub

    <Fact>
    Public Sub TwLoadInstallsTheMenuAndCopiesTheData()
        Dim dir As String = GetCDir()
        File.Delete(dir & "\SRID.csv")
        File.WriteAllText(dir & "\wmslist.txt", "Mine; http://example.org/wms?")
        Dim menus As Integer = Autodesk.AutoCAD.ApplicationServices.Application.PartialMenus.Count

        Call New TopoWebMaps.TopoWebMaps().TwLoad()

        Assert.Equal(File.ReadAllBytes(Path.Combine(BinDir, "..", "Resources", "SRID.csv")), File.ReadAllBytes(dir & "\SRID.csv"))
        ' An existing server list is the user's and stays.
        Assert.Equal("Mine; http://example.org/wms?", File.ReadAllText(dir & "\wmslist.txt"))
        Assert.EndsWith("TopoWebMaps.cuix", Autodesk.AutoCAD.ApplicationServices.Application.PartialMenus.Last())
        File.Delete(dir & "\wmslist.txt")
        Call New TopoWebMaps.TopoWebMaps().TwLoad()
        Assert.Contains("EKXA", File.ReadAllText(dir & "\wmslist.txt"))
        ' The copied systems load: the drawing's default system and the web maps' one.
        Dim conv As New CoordConvert.TwCoordConvert
        Assert.Equal("GGRS87 / Greek Grid", conv.SRSName("2100"))
        Assert.Contains("900913", conv.ReferenceSystems.Keys)
    End Sub

    <Fact>
    Public Sub LicensedCommandsStopWhenTheServiceRefuses()
        Dim exe As String = Path.GetFullPath(Path.Combine(BinDir, "..", "..", "..", "..", "stubs", "LicenceServer", "bin", "Debug", "LicenceServer.exe"))
        Dim address As String = "http://127.0.0.1:2{0}/LockerService"
        Environment.SetEnvironmentVariable("LOCKER_SERVICE_ADDRESS", address)
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ " & address) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using server As Process = Process.Start(psi)
            Try
                Assert.StartsWith("licence service stand-in", server.StandardOutput.ReadLine())
                Dim dialogs As New List(Of String)
                ' The licence form (and any message) is closed with Cancel as soon as it shows.
                Dim closer As New Timer With {.Interval = 200}
                AddHandler closer.Tick, Sub()
                                            For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
                                                dialogs.Add(f.GetType().Name)
                                                f.DialogResult = DialogResult.Cancel
                                            Next
                                        End Sub
                closer.Start()
                TwEPSG = "2100"
                Call New TopoWebMaps.TopoWebMaps().TwSetSRS()
                Dim allowed As Boolean = CheckLicenseAndUpdate()
                closer.Stop()
                Assert.False(allowed)
                ' The licence client asked for the program's own serial number and VAT id (its settings).
                Assert.Equal("TWM00000", MyLocker.Info.Sn)
                Assert.Equal("000000000", MyLocker.Info.VatId)
                Assert.Contains("FrmLocker", dialogs)
                Assert.DoesNotContain("frmSetSRS", dialogs)
                Assert.Equal("2100", TwEPSG)
            Finally
                server.Kill()
            End Try
        End Using
    End Sub
End Class
