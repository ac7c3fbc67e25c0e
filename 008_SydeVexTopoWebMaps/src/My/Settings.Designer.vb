Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.4.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "Ειδικοί κατασκευαστές "
        
        Public Sub New()
            MyBase.New
        End Sub
        
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ReadZ() As Boolean
            Get
                Return CType(Me("ReadZ"),Boolean)
            End Get
            Set
                Me("ReadZ") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property GroupObjects() As Boolean
            Get
                Return CType(Me("GroupObjects"),Boolean)
            End Get
            Set
                Me("GroupObjects") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property TextVsPoint() As Boolean
            Get
                Return CType(Me("TextVsPoint"),Boolean)
            End Get
            Set
                Me("TextVsPoint") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property WeightVsWidth() As Boolean
            Get
                Return CType(Me("WeightVsWidth"),Boolean)
            End Get
            Set
                Me("WeightVsWidth") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("5")>  _
        Public Property TextHeight() As String
            Get
                Return CType(Me("TextHeight"),String)
            End Get
            Set
                Me("TextHeight") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property ImagePath() As String
            Get
                Return CType(Me("ImagePath"),String)
            End Get
            Set
                Me("ImagePath") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Image")>  _
        Public Property ImagePrefix() As String
            Get
                Return CType(Me("ImagePrefix"),String)
            End Get
            Set
                Me("ImagePrefix") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ShowImage() As Boolean
            Get
                Return CType(Me("ShowImage"),Boolean)
            End Get
            Set
                Me("ShowImage") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property SetPin() As Boolean
            Get
                Return CType(Me("SetPin"),Boolean)
            End Get
            Set
                Me("SetPin") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1:1000")>  _
        Public Property ImageScale() As String
            Get
                Return CType(Me("ImageScale"),String)
            End Get
            Set
                Me("ImageScale") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("2100")>  _
        Public Property EPSG() As String
            Get
                Return CType(Me("EPSG"),String)
            End Get
            Set
                Me("EPSG") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Satellite")>  _
        Public Property BingStyle() As String
            Get
                Return CType(Me("BingStyle"),String)
            End Get
            Set
                Me("BingStyle") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Satellite")>  _
        Public Property YahooStyle() As String
            Get
                Return CType(Me("YahooStyle"),String)
            End Get
            Set
                Me("YahooStyle") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Satellite")>  _
        Public Property GoogleStyle() As String
            Get
                Return CType(Me("GoogleStyle"),String)
            End Get
            Set
                Me("GoogleStyle") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property UniformScale() As Boolean
            Get
                Return CType(Me("UniformScale"),Boolean)
            End Get
            Set
                Me("UniformScale") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("OpenStreetMap")>  _
        Public Property cWmsService() As String
            Get
                Return CType(Me("cWmsService"),String)
            End Get
            Set
                Me("cWmsService") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property TextPin() As Boolean
            Get
                Return CType(Me("TextPin"),Boolean)
            End Get
            Set
                Me("TextPin") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0.1")>  _
        Public Property ArcThreshold() As Double
            Get
                Return CType(Me("ArcThreshold"),Double)
            End Get
            Set
                Me("ArcThreshold") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property kmlOutCurve() As Boolean
            Get
                Return CType(Me("kmlOutCurve"),Boolean)
            End Get
            Set
                Me("kmlOutCurve") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property kmlOutText() As Boolean
            Get
                Return CType(Me("kmlOutText"),Boolean)
            End Get
            Set
                Me("kmlOutText") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property kmlOutPoint() As Boolean
            Get
                Return CType(Me("kmlOutPoint"),Boolean)
            End Get
            Set
                Me("kmlOutPoint") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property kmlOutBlock() As Boolean
            Get
                Return CType(Me("kmlOutBlock"),Boolean)
            End Get
            Set
                Me("kmlOutBlock") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property customMetFile() As String
            Get
                Return CType(Me("customMetFile"),String)
            End Get
            Set
                Me("customMetFile") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ImageSaveGeoref() As Boolean
            Get
                Return CType(Me("ImageSaveGeoref"),Boolean)
            End Get
            Set
                Me("ImageSaveGeoref") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property TransformCopy() As Boolean
            Get
                Return CType(Me("TransformCopy"),Boolean)
            End Get
            Set
                Me("TransformCopy") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property TransformTextInspoint() As Boolean
            Get
                Return CType(Me("TransformTextInspoint"),Boolean)
            End Get
            Set
                Me("TransformTextInspoint") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property TransformBlockInspoint() As Boolean
            Get
                Return CType(Me("TransformBlockInspoint"),Boolean)
            End Get
            Set
                Me("TransformBlockInspoint") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("TWM00000")>  _
        Public Property lckSN() As String
            Get
                Return CType(Me("lckSN"),String)
            End Get
            Set
                Me("lckSN") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("000000000")>  _
        Public Property lckVatId() As String
            Get
                Return CType(Me("lckVatId"),String)
            End Get
            Set
                Me("lckVatId") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property lckLefts() As String
            Get
                Return CType(Me("lckLefts"),String)
            End Get
            Set
                Me("lckLefts") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("GREEK")>  _
        Public Property SRSFilter() As String
            Get
                Return CType(Me("SRSFilter"),String)
            End Get
            Set
                Me("SRSFilter") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("OSM WMS")>  _
        Public Property cWmsLayer() As String
            Get
                Return CType(Me("cWmsLayer"),String)
            End Get
            Set
                Me("cWmsLayer") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & _
            "<kml xmlns=""http://www.opengis.net/kml/2.2"" xmlns:gx=""http://www.google.com/kml/ext/2.2"" xmlns:kml=""http://www.opengis.net/kml/2.2"" xmlns:atom=""http://www.w3.org/2005/Atom"">" & vbCrLf & _
            "<Document>" & vbCrLf & _
            vbTab & "<name></name>" & vbCrLf & _
            vbTab & "<Style id=""s_ylw-pushpin_hl"">" & vbCrLf & _
            vbTab & vbTab & "<IconStyle>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<scale>0</scale>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<hotSpot x=""20"" y=""2"" xunits=""pixels"" yunits=""pixels""/>" & vbCrLf & _
            vbTab & vbTab & "</IconStyle>" & vbCrLf & _
            vbTab & "</Style>" & vbCrLf & _
            vbTab & "<StyleMap id=""m_ylw-pushpin"">" & vbCrLf & _
            vbTab & vbTab & "<Pair>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<key>normal</key>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<styleUrl>#s_ylw-pushpin</styleUrl>" & vbCrLf & _
            vbTab & vbTab & "</Pair>" & vbCrLf & _
            vbTab & vbTab & "<Pair>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<key>highlight</key>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<styleUrl>#s_ylw-pushpin_hl</styleUrl>" & vbCrLf & _
            vbTab & vbTab & "</Pair>" & vbCrLf & _
            vbTab & "</StyleMap>" & vbCrLf & _
            vbTab & "<Style id=""s_ylw-pushpin"">" & vbCrLf & _
            vbTab & vbTab & "<IconStyle>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<scale>0</scale>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<hotSpot x=""20"" y=""2"" xunits=""pixels"" yunits=""pixels""/>" & vbCrLf & _
            vbTab & vbTab & "</IconStyle>" & vbCrLf & _
            vbTab & "</Style>" & vbCrLf & _
            vbTab & "<Placemark>" & vbCrLf & _
            vbTab & vbTab & "<name></name>" & vbCrLf & _
            vbTab & vbTab & "<gx:flyToMode>bounce</gx:flyToMode>" & vbCrLf & _
            vbTab & vbTab & "<LookAt>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<longitude>[lon]</longitude>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<latitude> [lat]</latitude>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<altitude>0</altitude>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<tilt>0</tilt>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<range>1000</range>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<gx:altitudeMode>relativeToGround</gx:altitudeMode>" & vbCrLf & _
            vbTab & vbTab & "</LookAt>" & vbCrLf & _
            vbTab & vbTab & "<styleUrl>#m_ylw-pushpin</styleUrl>" & vbCrLf & _
            vbTab & vbTab & "<Point>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<gx:drawOrder>1</gx:drawOrder>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<coordinates>[lon],[lat]</coordinates>" & vbCrLf & _
            vbTab & vbTab & "</Point>" & vbCrLf & _
            vbTab & "</Placemark>" & vbCrLf & _
            "</Document>" & vbCrLf & _
            "</kml>" & vbCrLf)>  _
        Public Property kmlProSV() As String
            Get
                Return CType(Me("kmlProSV"),String)
            End Get
            Set
                Me("kmlProSV") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & _
            "<kml xmlns=""http://www.opengis.net/kml/2.2"" xmlns:gx=""http://www.google.com/kml/ext/2.2"" xmlns:kml=""http://www.opengis.net/kml/2.2"" xmlns:atom=""http://www.w3.org/2005/Atom"">" & vbCrLf & _
            "<Document>" & vbCrLf & _
            vbTab & "<name></name>" & vbCrLf & _
            vbTab & "<Style id=""s_ylw-pushpin_hl"">" & vbCrLf & _
            vbTab & vbTab & "<IconStyle>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<scale>0</scale>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<hotSpot x=""20"" y=""2"" xunits=""pixels"" yunits=""pixels""/>" & vbCrLf & _
            vbTab & vbTab & "</IconStyle>" & vbCrLf & _
            vbTab & "</Style>" & vbCrLf & _
            vbTab & "<StyleMap id=""m_ylw-pushpin"">" & vbCrLf & _
            vbTab & vbTab & "<Pair>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<key>normal</key>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<styleUrl>#s_ylw-pushpin</styleUrl>" & vbCrLf & _
            vbTab & vbTab & "</Pair>" & vbCrLf & _
            vbTab & vbTab & "<Pair>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<key>highlight</key>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<styleUrl>#s_ylw-pushpin_hl</styleUrl>" & vbCrLf & _
            vbTab & vbTab & "</Pair>" & vbCrLf & _
            vbTab & "</StyleMap>" & vbCrLf & _
            vbTab & "<Style id=""s_ylw-pushpin"">" & vbCrLf & _
            vbTab & vbTab & "<IconStyle>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<scale>0</scale>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<hotSpot x=""20"" y=""2"" xunits=""pixels"" yunits=""pixels""/>" & vbCrLf & _
            vbTab & vbTab & "</IconStyle>" & vbCrLf & _
            vbTab & "</Style>" & vbCrLf & _
            vbTab & "<Placemark>" & vbCrLf & _
            vbTab & vbTab & "<name></name>" & vbCrLf & _
            vbTab & vbTab & "<gx:flyToMode>bounce</gx:flyToMode>" & vbCrLf & _
            vbTab & vbTab & "<LookAt>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<gx:ViewerOptions>" & vbCrLf & _
            vbTab & vbTab & vbTab & vbTab & "<gx:option name=""streetview""></gx:option>" & vbCrLf & _
            vbTab & vbTab & vbTab & "</gx:ViewerOptions>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<longitude>[lon]</longitude>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<latitude> [lat]</latitude>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<altitude>0</altitude>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<heading>[head]</heading>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<tilt>90</tilt>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<range>10</range>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<gx:altitudeMode>relativeToGround</gx:altitudeMode>" & vbCrLf & _
            vbTab & vbTab & "</LookAt>" & vbCrLf & _
            vbTab & vbTab & "<styleUrl>#m_ylw-pushpin</styleUrl>" & vbCrLf & _
            vbTab & vbTab & "<Point>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<gx:drawOrder>1</gx:drawOrder>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<coordinates>[lon],[lat]</coordinates>" & vbCrLf & _
            vbTab & vbTab & "</Point>" & vbCrLf & _
            vbTab & "</Placemark>" & vbCrLf & _
            "</Document>" & vbCrLf & _
            "</kml>" & vbCrLf)>  _
        Public Property kmlSV() As String
            Get
                Return CType(Me("kmlSV"),String)
            End Get
            Set
                Me("kmlSV") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ImageRubberSheet() As Boolean
            Get
                Return CType(Me("ImageRubberSheet"),Boolean)
            End Get
            Set
                Me("ImageRubberSheet") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property frmBoundaryControlProperties() As String
            Get
                Return CType(Me("frmBoundaryControlProperties"),String)
            End Get
            Set
                Me("frmBoundaryControlProperties") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0.01")>  _
        Public Property getImageOverlap() As Double
            Get
                Return CType(Me("getImageOverlap"),Double)
            End Get
            Set
                Me("getImageOverlap") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property currentXyz() As String
            Get
                Return CType(Me("currentXyz"),String)
            End Get
            Set
                Me("currentXyz") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & _
            "<kml xmlns=""http://www.opengis.net/kml/2.2"" xmlns:gx=""http://www.google.com/kml/ext/2.2"" xmlns:kml=""http://www.opengis.net/kml/2.2"" xmlns:atom=""http://www.w3.org/2005/Atom"">" & vbCrLf & _
            "<Document>" & vbCrLf & _
            vbTab & "<name>TopoWebMaps</name>" & vbCrLf & _
            vbTab & "<Placemark>" & vbCrLf & _
            vbTab & vbTab & "<name>TopoWebMaps</name>" & vbCrLf & _
            vbTab & vbTab & "<LookAt>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<longitude>[lon]</longitude>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<latitude>[lat]</latitude>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<altitude>0</altitude>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<heading>0</heading>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<tilt>0</tilt>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<gx:altitudeMode>relativeToGround</gx:altitudeMode>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<range>[range]</range>" & vbCrLf & _
            vbTab & vbTab & "</LookAt>" & vbCrLf & _
            vbTab & vbTab & "<styleUrl>#m_ylw-pushpin</styleUrl>" & vbCrLf & _
            vbTab & "</Placemark>" & vbCrLf & _
            "</Document>" & vbCrLf & _
            "</kml>" & vbCrLf)>  _
        Public Property kmlView() As String
            Get
                Return CType(Me("kmlView"),String)
            End Get
            Set
                Me("kmlView") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & _
            "<kml xmlns=""http://www.opengis.net/kml/2.2"" xmlns:gx=""http://www.google.com/kml/ext/2.2"" xmlns:kml=""http://www.opengis.net/kml/2.2"" xmlns:atom=""http://www.w3.org/2005/Atom"">" & vbCrLf & _
            "<Document>" & vbCrLf & _
            vbTab & "<name>TopoWebMaps</name>" & vbCrLf & _
            vbTab & "<Placemark>" & vbCrLf & _
            vbTab & vbTab & "<name>TopoWebMaps</name>" & vbCrLf & _
            vbTab & vbTab & "<LookAt>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<longitude>[lon]</longitude>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<latitude>[lat]</latitude>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<altitude>0</altitude>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<heading>0</heading>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<tilt>0</tilt>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<gx:altitudeMode>relativeToGround</gx:altitudeMode>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<range>[range]</range>" & vbCrLf & _
            vbTab & vbTab & "</LookAt>" & vbCrLf & _
            vbTab & vbTab & "<styleUrl>#m_ylw-pushpin</styleUrl>" & vbCrLf & _
            vbTab & vbTab & "<Point>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<altitudeMode>relativeToGround</altitudeMode>" & vbCrLf & _
            vbTab & vbTab & vbTab & "<coordinates>[lon],[lat]</coordinates>" & vbCrLf & _
            vbTab & vbTab & "</Point>" & vbCrLf & _
            vbTab & "</Placemark>" & vbCrLf & _
            "</Document>" & vbCrLf & _
            "</kml>" & vbCrLf)>  _
        Public Property kmlViewPoint() As String
            Get
                Return CType(Me("kmlViewPoint"),String)
            End Get
            Set
                Me("kmlViewPoint") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property UserProxyForXYZ() As Boolean
            Get
                Return CType(Me("UserProxyForXYZ"),Boolean)
            End Get
            Set
                Me("UserProxyForXYZ") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://myproxy.example.com")>  _
        Public Property ProxyXYZAddress() As String
            Get
                Return CType(Me("ProxyXYZAddress"),String)
            End Get
            Set
                Me("ProxyXYZAddress") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property ProxyXYZPort() As Integer
            Get
                Return CType(Me("ProxyXYZPort"),Integer)
            End Get
            Set
                Me("ProxyXYZPort") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property ProxyXYZUsername() As String
            Get
                Return CType(Me("ProxyXYZUsername"),String)
            End Get
            Set
                Me("ProxyXYZUsername") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property ProxyXYZPassword() As String
            Get
                Return CType(Me("ProxyXYZPassword"),String)
            End Get
            Set
                Me("ProxyXYZPassword") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property MustUpgrade() As Boolean
            Get
                Return CType(Me("MustUpgrade"),Boolean)
            End Get
            Set
                Me("MustUpgrade") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.SydeVex.TopoWebMaps.My.MySettings
            Get
                Return Global.SydeVex.TopoWebMaps.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
