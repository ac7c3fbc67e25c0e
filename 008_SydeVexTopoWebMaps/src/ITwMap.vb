' Declares the contract for a map source working against an AutoCAD Database: it fetches a map
' image either around a point at a scale or over a GeoAPI envelope, writes it to ImageFileName
' under flags for display, uniform scaling and georeferencing, and exposes map width, height and a
' scale setter.
Imports System
Imports Autodesk.AutoCAD.DatabaseServices
Imports GeoAPI.Geometries

Interface ITwMap

    Function GetMapImage(ByVal db As Database, ByVal pPoint As TwPoint, ByVal scale As Double, ByVal ImageFileName As String, _
                    ByVal ShowImage As Boolean, ByVal UniformScale As Boolean, _
                    ByVal ImageSaveGeoref As Boolean) As Boolean

    Function GetMapImage(ByVal db As Database, ByVal envelope As Envelope, ByVal ImageFileName As String, _
                    ByVal ShowImage As Boolean, ByVal UniformScale As Boolean, _
                    ByVal ImageSaveGeoref As Boolean) As Boolean

    Function GetMapWidth() As Double

    Function GetMapHeight() As Double

    Sub SetScale(ByVal scale As Double)

End Interface
