' Holds one UTM zone record as a plain value type with a String Id, a String fName and a Double
' Lambda, all public because Dim in a Structure declares public fields.
Imports System
Imports System.Windows.Forms

Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Colors

Imports System.Drawing.Drawing2D

Namespace CoordConvert
Public Structure ZoniUTM
    Dim Id As String
    Dim fName As String
    Dim Lambda As Double
End Structure
End Namespace
