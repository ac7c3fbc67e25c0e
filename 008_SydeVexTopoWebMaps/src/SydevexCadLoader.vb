Imports System.IO
Imports System.Reflection

Namespace Global.SydevexCadLoader

    ''' <summary>
    ''' Installs a plug-in's menu in the CAD: copies the listed files next to the menu file and hands
    ''' the menu file to the CAD through its application type's LoadPartialMenu.
    ''' </summary>
    Public Class CadMenuInstaller
        Private ReadOnly AppType As Type
        Private ReadOnly MenuGroup As String
        Private ReadOnly MenuFile As FileInfo
        Private ReadOnly Files As List(Of FileInfo)
        Private ReadOnly SourcePath As String

        ''' <param name="appType">The CAD's Application class.</param>
        ''' <param name="menuGroup">The menu group the menu file defines.</param>
        ''' <param name="menuFile">The menu (cuix) file.</param>
        ''' <param name="files">Files that go with the menu (icons, ...), copied from sourcePath.</param>
        Public Sub New(appType As Type, menuGroup As String, menuFile As FileInfo, files As List(Of FileInfo), sourcePath As String)
            Me.AppType = appType
            Me.MenuGroup = menuGroup
            Me.MenuFile = menuFile
            Me.Files = If(files, New List(Of FileInfo))
            Me.SourcePath = sourcePath
        End Sub

        ''' <summary>False (with nothing changed) when the menu file is missing.</summary>
        Public Function InstallMenus() As Boolean
            Dim menuPath As String = Path.GetFullPath(MenuFile.FullName)
            If Not File.Exists(menuPath) Then Return False
            If Not String.IsNullOrEmpty(SourcePath) Then
                For Each f In Files
                    File.Copy(Path.Combine(SourcePath, f.Name), Path.Combine(Path.GetDirectoryName(menuPath), f.Name), True)
                Next
            End If
            Dim load As MethodInfo = AppType.GetMethod("LoadPartialMenu", BindingFlags.Public Or BindingFlags.Static, Nothing, {GetType(String)}, Nothing)
            If load Is Nothing Then Throw New MissingMethodException(AppType.FullName, "LoadPartialMenu")
            load.Invoke(Nothing, {menuPath})
            Return True
        End Function
    End Class

End Namespace

Namespace Global.SydevexCadLoader.Attributes

    ''' <summary>Marks a class whose methods are the plug-in's CAD commands.</summary>
    <AttributeUsage(AttributeTargets.Class, AllowMultiple:=False)>
    Public NotInheritable Class CadCommandContainerAttribute
        Inherits Attribute
    End Class

End Namespace
