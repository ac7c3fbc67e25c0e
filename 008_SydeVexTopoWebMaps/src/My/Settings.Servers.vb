Namespace My

    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' The address of the OSM and SRTM hillshade WMS (http://address/cached/osm). A run names
        ''' another one in the environment variable TOPOWEBMAPS_OSM_WMS_ADDRESS.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("129.206.228.72")>
        Public ReadOnly Property OsmWmsAddress() As String
            Get
                Return CType(Me("OsmWmsAddress"), String)
            End Get
        End Property

        ''' <summary>
        ''' The address of the orthophoto archive's FTP server (ftp://address:OrthoFtpPort). A run names
        ''' another one in the environment variable TOPOWEBMAPS_ORTHO_FTP_ADDRESS.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("213.16.130.10")>
        Public ReadOnly Property OrthoFtpAddress() As String
            Get
                Return CType(Me("OrthoFtpAddress"), String)
            End Get
        End Property

        ''' <summary>
        ''' The port of the orthophoto archive's FTP server. A run names another one in the
        ''' environment variable TOPOWEBMAPS_ORTHO_FTP_PORT.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("57779")>
        Public ReadOnly Property OrthoFtpPort() As String
            Get
                Return CType(Me("OrthoFtpPort"), String)
            End Get
        End Property

        Private Sub ServerAddressesLoaded(sender As Object, e As Global.System.Configuration.SettingsLoadedEventArgs) Handles Me.SettingsLoaded
            For Each name As String() In {({"OsmWmsAddress", "TOPOWEBMAPS_OSM_WMS_ADDRESS"}), ({"OrthoFtpAddress", "TOPOWEBMAPS_ORTHO_FTP_ADDRESS"}), ({"OrthoFtpPort", "TOPOWEBMAPS_ORTHO_FTP_PORT"})}
                Dim value As String = Environment.GetEnvironmentVariable(name(1))
                If Not String.IsNullOrEmpty(value) Then Me(name(0)) = value
            Next
        End Sub
    End Class
End Namespace
