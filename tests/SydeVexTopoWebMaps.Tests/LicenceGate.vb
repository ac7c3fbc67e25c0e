Imports System.Reflection

''' <summary>
''' A test's own call, for tests of command bodies only: runs body as if CheckLicenseAndUpdate had
''' passed (modAssist's private flag set by reflection), then locks again. The program itself stays
''' gated: no key, no setting, no stand-in that answers "licensed".
''' </summary>
Public Module LicenceGate
    Public Sub Behind(body As Action)
        Dim unlocked As FieldInfo = GetType(SydeVex.TopoWebMaps.modAssist).GetField("m_Unlocked", BindingFlags.NonPublic Or BindingFlags.Static)
        unlocked.SetValue(Nothing, True)
        Try
            body()
        Finally
            unlocked.SetValue(Nothing, False)
        End Try
    End Sub
End Module
