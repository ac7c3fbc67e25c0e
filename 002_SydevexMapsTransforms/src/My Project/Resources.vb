Namespace My.Resources

    ''' <summary>
    ''' The project's text resources, embedded from the Resources folder (see the .vbproj).
    ''' </summary>
    Friend Module Resources

        Private Function ReadText(name As String) As String
            Using s = GetType(Resources).Assembly.GetManifestResourceStream(name), r As New System.IO.StreamReader(s, System.Text.Encoding.UTF8)
                Return r.ReadToEnd()
            End Using
        End Function

        ''' <summary>The map-sheet catalogue: a JSON list of FillaXartou records.</summary>
        Friend ReadOnly Property filla_xartou_json As String
            Get
                Return ReadText("filla_xartou.json")
            End Get
        End Property

        ''' <summary>HEPOS easting corrections, in cm, as an ESRI ASCII grid in the ITRF system.</summary>
        Friend ReadOnly Property dE_2km_V1_0 As String
            Get
                Return ReadText("dE_2km_V1_0.grd")
            End Get
        End Property

        ''' <summary>HEPOS northing corrections, in cm, as an ESRI ASCII grid in the ITRF system.</summary>
        Friend ReadOnly Property dN_2km_V1_0 As String
            Get
                Return ReadText("dN_2km_V1_0.grd")
            End Get
        End Property

    End Module

End Namespace
