' Converts geometry-library Coordinate values into AutoCAD points: the 3D form carries X, Y and Z
' across, the 2D form drops Z.
Imports GeoAPI.Geometries
Imports NetTopologySuite.Geometries
Imports A = Autodesk.AutoCAD

Public Module Extensions

    Public Function ToPoint3d(Coordinate As Coordinate) As A.Geometry.Point3d
        Return New A.Geometry.Point3d(Coordinate.X, Coordinate.Y, Coordinate.Z)
    End Function

    Public Function ToPoint2d(Coordinate As Coordinate) As A.Geometry.Point2d
        Return New A.Geometry.Point2d(Coordinate.X, Coordinate.Y)
    End Function

End Module
