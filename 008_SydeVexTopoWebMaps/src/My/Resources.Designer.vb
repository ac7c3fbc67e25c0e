Imports System.IO

Namespace My.Resources

    ''' <summary>
    ''' The program's resources, embedded in the assembly (Resources/Images/*.png and
    ''' Resources/templatetiles.txt): the toolbar and form images and the default list of XYZ tile
    ''' sources ("name;URL template" lines).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private Function LoadImage(name As String) As System.Drawing.Bitmap
            Using s As Stream = GetType(Resources).Assembly.GetManifestResourceStream("SydeVex.TopoWebMaps.Images." & name & ".png")
                Return New System.Drawing.Bitmap(s)
            End Using
        End Function

        ''' <summary>The default XYZ sources, one "name;URL template" per line.</summary>
        Friend ReadOnly Property templatetiles() As String
            Get
                Using s As Stream = GetType(Resources).Assembly.GetManifestResourceStream("SydeVex.TopoWebMaps.templatetiles.txt"), r As New StreamReader(s)
                    Return r.ReadToEnd()
                End Using
            End Get
        End Property

        Friend ReadOnly Property rectangle2() As System.Drawing.Bitmap
            Get
                Return LoadImage("rectangle2")
            End Get
        End Property

        Friend ReadOnly Property TwSetSRS16() As System.Drawing.Bitmap
            Get
                Return LoadImage("TwSetSRS16")
            End Get
        End Property

        Friend ReadOnly Property Select1() As System.Drawing.Bitmap
            Get
                Return LoadImage("Select1")
            End Get
        End Property

        Friend ReadOnly Property filesave_24() As System.Drawing.Bitmap
            Get
                Return LoadImage("filesave_24")
            End Get
        End Property

        Friend ReadOnly Property open_file_24() As System.Drawing.Bitmap
            Get
                Return LoadImage("open_file_24")
            End Get
        End Property

        Friend ReadOnly Property okxe() As System.Drawing.Bitmap
            Get
                Return LoadImage("okxe")
            End Get
        End Property

        Friend ReadOnly Property ocm() As System.Drawing.Bitmap
            Get
                Return LoadImage("ocm")
            End Get
        End Property

        Friend ReadOnly Property point() As System.Drawing.Bitmap
            Get
                Return LoadImage("point")
            End Get
        End Property

        Friend ReadOnly Property GE() As System.Drawing.Bitmap
            Get
                Return LoadImage("GE")
            End Get
        End Property

        Friend ReadOnly Property TopoWebMapsLogo() As System.Drawing.Bitmap
            Get
                Return LoadImage("TopoWebMapsLogo")
            End Get
        End Property
    End Module
End Namespace
