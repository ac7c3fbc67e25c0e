Imports System
Imports Autodesk.AutoCAD.DatabaseServices

#Region "ProcessingReport"
''' <summary>
''' Values start at 1, so an unset Status of 0 matches no member.
''' </summary>
Public Enum ImageProcessResultEnum As Integer
    'The process ended succesfully.
    ResultOk = 1
    'The image depthes were different.
    ResultDifferentDepths = 2
    'There is not enought memory to load or process a specific image.
    ResultCannotAlocateMemory = 3
End Enum

''' <summary>
''' Numbering starts at 1; zero names no method.
''' </summary>
Public Enum InterpolationMethod As Integer
    NearestNeighbor = 1
    Bilinear = 2
    Bicubic = 3
End Enum

''' <summary>The image processing error.</summary>
Public Structure TwImageProcessResult
    ''' <summary> reports about the proccess result </summary>
    Public Status As ImageProcessResultEnum

    ''' <summary>The ImageEntity object ID.</summary>
    Public ObjectId As ObjectId
End Structure
#End Region
