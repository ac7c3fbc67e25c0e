' Resamples AutoCAD raster images pixel by pixel into new image files and inserts them into the
' drawing. TwImage wraps one RasterImage with its clip outline and boxes in model space, the
' pixel/model transforms, and a bitmap loaded from its file, and it tests whether a model point
' lies inside the outline. TwImageUtils sets each output pixel by taking its centre in model
' space, mapping that point to source pixel coordinates and copying the source pixel.
' PolynomialTransform does this through a polynomial warp of one image, and Mosaic does it across
' several images. Both run inside a transaction, lock bitmaps before reading pixels, unlock them
' before saving, then insert the saved file through InsertWebMap.
Imports System
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.GraphicsInterface
Imports System.Windows.Forms
Imports System.Drawing.Imaging

Public Class TwImage
    Public RImage As RasterImage
    Public Picture As TwLockBitmap
    Public Boundary As Polyline
    ''' <summary>
    ''' MBB is the image's geometric extents, an outer box. MIB is an axis box built from the middle
    ''' two x and y values of the outline corners and is used as a fast inside test. IMIB is MIB
    ''' carried into pixel coordinates.
    ''' </summary>
    Public MBB, MIB, IMIB As Extents3d
    Public PixelToModelTransform, ModelToPixelTransorm As Matrix3d

    Public OrderId As Long

    ''' <summary>
    ''' Model size divided by pixel count, taking the smaller of the two axes. Example: 1000 units
    ''' over 500 pixels gives 2, and 800 units over 500 pixels gives 1.6, so the result is 1.6.
    ''' </summary>
    ReadOnly Property PixelSize As Double
        Get
            Return Math.Min(RImage.Width / RImage.ImageWidth, RImage.Height / RImage.ImageHeight)
        End Get
    End Property

    ReadOnly Property Name As String
        Get
            Return RImage.Name
        End Get
    End Property

    ''' <summary>
    ''' Point-in-outline test in three stages. A point inside MIB is accepted at once, and a point
    ''' outside MBB is rejected at once. Otherwise the point must be on the same side of all four
    ''' outline edges, which works for either winding of a convex outline. A point exactly on an
    ''' edge fails the strict side test unless MIB already holds it.
    ''' </summary>
    Function Contains(p As Point3d) As Boolean
        If MIB.MinPoint.X <= p.X And p.X <= MIB.MaxPoint.X And MIB.MinPoint.Y <= p.Y And p.Y <= MIB.MaxPoint.Y Then
            Return True
        End If
        If MBB.MinPoint.X <= p.X And p.X <= MBB.MaxPoint.X And MBB.MinPoint.Y <= p.Y And p.Y <= MBB.MaxPoint.Y Then

            Dim r(3) As Boolean
            r(0) = RightOf(p, Boundary.GetPoint3dAt(0), Boundary.GetPoint3dAt(1))
            r(1) = RightOf(p, Boundary.GetPoint3dAt(1), Boundary.GetPoint3dAt(2))
            r(2) = RightOf(p, Boundary.GetPoint3dAt(2), Boundary.GetPoint3dAt(3))
            ' Vertex 4 ends the last edge, so the outline closes only when the clip boundary's
            ' fifth point repeats the first.
            r(3) = RightOf(p, Boundary.GetPoint3dAt(3), Boundary.GetPoint3dAt(4))

            If (r(0) And r(1) And r(2) And r(3)) Or ((Not r(0)) And (Not r(1)) And (Not r(2)) And (Not r(3))) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Private Function RightOf(ByRef P As Point3d, ByRef A As Point3d, ByRef B As Point3d) As Boolean
        ' Evaluates the line through A and B at P, which is a cross product: positive on one side,
        ' negative on the other, zero on the line. Example with A(0,0) and B(1,0): P(0,1) gives 1
        ' (True) and P(0,-1) gives -1 (False).
        Return P.X * (A.Y - B.Y) - P.Y * (A.X - B.X) + (A.X * B.Y - B.X * A.Y) > 0
    End Function

    Public Sub New(rimg As RasterImage)
        RImage = rimg

        Boundary = New Polyline

        ' Clip boundary points are in pixel coordinates and are carried into model space below.
        Dim pl As Point2dCollection = rimg.GetClipBoundary
        Dim pg As Point3d
        Dim p2g As Point2d
        Dim xl As New List(Of Double)
        Dim yl As New List(Of Double)
        ' Reads indexes 0 to 4, so the clip boundary must hold at least five points.
        For index As Long = 0 To 4
            pg = New Point3d(pl(index).X, pl(index).Y, 0)
            pg = pg.TransformBy(rimg.PixelToModelTransform)
            p2g = New Point2d(pg.X, pg.Y)
            Boundary.AddVertexAt(index, p2g, 0, 0, 0)
        Next

        PixelToModelTransform = rimg.PixelToModelTransform
        ModelToPixelTransorm = PixelToModelTransform.Inverse

        ' Example: for an unrotated outline with x values 0, 0, 10, 10 and y values 0, 5, 5, 0,
        ' the middle sorted values are 0 and 10 for x and 0 and 5 for y, so MIB is the whole
        ' rectangle. For a tilted outline the middle values pull the box in from the corners.
        For index As Long = 0 To 3
            xl.Add(Boundary.GetPoint2dAt(index).X)
            yl.Add(Boundary.GetPoint2dAt(index).Y)
        Next
        xl.Sort()
        yl.Sort()
        MIB = New Extents3d(New Point3d(xl(1), yl(1), 0), New Point3d(xl(2), yl(2), 0))

        ' Opening the definition through its ObjectId needs a transaction already started by the
        ' caller; the bitmap is then loaded from the definition's active file path.
        Dim sFileName As String = DirectCast(rimg.ImageDefId.GetObject(OpenMode.ForRead), RasterImageDef).ActiveFileName
        Picture = New TwLockBitmap(sFileName)

        IMIB = MIB
        ' Extents3d is a structure, so IMIB is a separate copy, and transforming it leaves MIB in
        ' model units.
        IMIB.TransformBy(ModelToPixelTransorm)

        MBB = rimg.GeometricExtents
    End Sub

    ''' <summary>
    ''' Disposes the wrapped RasterImage as well as the bitmap and outline; Mosaic releases only the
    ''' bitmaps.
    ''' </summary>
    Public Sub Dispose()
        RImage.Dispose()
        Picture.Dispose()
        Boundary.Dispose()
    End Sub

End Class

''' <summary>
''' Raster operations that write a new image file, insert it into the working drawing, and report
''' the outcome through TwImageProcessResult.Status.
''' </summary>
Public Class TwImageUtils
    ''' <summary>
    ''' Warps one image through ptrans. The output covers the box around the four transformed
    ''' corners of the image's extents. Each output pixel centre is sent back through TransformBack
    ''' and the model-to-pixel matrix, and the source pixel found there is copied. Only
    ''' NearestNeighbor copies pixels; with any other method the output stays blank.
    ''' </summary>
    Function PolynomialTransform(
           img As RasterImage,
           ByVal newImageName As String,
           method As InterpolationMethod,
           ptrans As TwPolynomialTransform) As TwImageProcessResult

        Dim db As Database = HostApplicationServices.WorkingDatabase
        Dim pal As ColorPalette
        Dim PixelSize1 As Double = Double.MaxValue

        Using trans As Transaction = db.TransactionManager.StartTransaction()

            Dim bt As BlockTable = trans.GetObject(db.BlockTableId, OpenMode.ForRead)
            Dim btr As BlockTableRecord = trans.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead)

            Dim pf As PixelFormat
            Dim fPoint As Extents3d = img.GeometricExtents
            Dim f As Polyline = New Polyline

            Dim imgSource As TwImage

            Try
                ' Any failure to open the image (GDI+ runs out of memory on large ones) becomes a
                ' memory result.
                imgSource = New TwImage(img)
            Catch ax As System.Exception
                Return New TwImageProcessResult With {
                    .Status = ImageProcessResultEnum.ResultCannotAlocateMemory
                }
            End Try

            ' The bitmap must be locked before its pixels are read.
            imgSource.Picture.LockBits()
            pf = imgSource.Picture.PixelFormat

            If pf = PixelFormat.Format8bppIndexed Then
                ' The 8-bit palette is copied to the output so that each index keeps its colour.
                pal = imgSource.Picture.Palette
            End If

            '---- Υπολογίζουμε τη νέα ΑΑΑ

            Dim newOrigin(3) As Point3d
            ' Corners in order: lower-left, upper-left, upper-right, lower-right.
            newOrigin(0) = ptrans.Transform(fPoint.MinPoint)
            newOrigin(1) = ptrans.Transform(New Point3d(fPoint.MinPoint.X, fPoint.MaxPoint.Y, 0))
            newOrigin(2) = ptrans.Transform(fPoint.MaxPoint)
            newOrigin(3) = ptrans.Transform(New Point3d(fPoint.MaxPoint.X, fPoint.MinPoint.Y, 0))

            Dim minX As Double = Double.MaxValue, maxX As Double = Double.MinValue, minY As Double = Double.MaxValue, maxY As Double = Double.MinValue

            For k As Long = 0 To 3
                minX = Math.Min(minX, newOrigin(k).X)
                minY = Math.Min(minY, newOrigin(k).Y)
                maxX = Math.Max(maxX, newOrigin(k).X)
                maxY = Math.Max(maxY, newOrigin(k).Y)

            Next

            ' Pixel size is the smaller of (bottom edge length / source width) and (left edge
            ' length / source height). Example: a bottom edge of 300 over 600 pixels gives 0.5 and
            ' a left edge of 240 over 400 pixels gives 0.6, so 0.5 is used; a 300 by 200 output
            ' box then needs 600 by 400 pixels.
            PixelSize1 = Math.Min(newOrigin(0).DistanceTo(newOrigin(3)) / CDbl(imgSource.Picture.Width), newOrigin(0).DistanceTo(newOrigin(1)) / CDbl(imgSource.Picture.Height))
            Dim destimagewidth As Integer = Math.Ceiling((maxX - minX) / PixelSize1)
            Dim destImageheight As Integer = Math.Ceiling((maxY - minY) / PixelSize1)

            Dim pm As New Autodesk.AutoCAD.Runtime.ProgressMeter
            pm.Start("Μετασχηματίζω ...")
            pm.SetLimit(destimagewidth - 1)

            Dim dest As TwLockBitmap

            Try
                dest = New TwLockBitmap(destimagewidth, destImageheight, pf)
                dest.LockBits()

                If pf = PixelFormat.Format8bppIndexed Then
                    dest.Palette = pal
                End If
            Catch ax As System.Exception
                pm.Stop()
                imgSource.Picture.UnlockBits()
                imgSource.Dispose()
                Return New TwImageProcessResult With {
                    .Status = ImageProcessResultEnum.ResultCannotAlocateMemory
                }
            End Try

            ' This is the inverse of PixelToModelTransform, so it maps model points to pixel
            ' coordinates.
            Dim pixeltoModel As Matrix3d = img.PixelToModelTransform.Inverse

            For i As Long = 0 To destimagewidth - 1
                pm.MeterProgress()
                For j As Long = 0 To destImageheight - 1
                    ' Output pixel centre, with columns counted right from minX and rows counted
                    ' down from maxY.
                    Dim ppp As New Autodesk.AutoCAD.Geometry.Point3d(minX + PixelSize1 * (i + 0.5), maxY - PixelSize1 * (j + 0.5), 0)
                    Dim nlp As Point3d = ptrans.TransformBack(ppp).TransformBy(pixeltoModel)

                    ' Only points inside the source bitmap are read; other output pixels are left
                    ' unset.
                    If nlp.X >= 0 And nlp.Y >= 0 And nlp.X <= imgSource.Picture.Width - 1 And nlp.Y <= imgSource.Picture.Height - 1 Then
                        If method = InterpolationMethod.NearestNeighbor Then
                            ' 1-bit images are read with GetBitPixel, all others with GetPixel.
                            If pf = PixelFormat.Format1bppIndexed Then
                                dest.SetPixel(i, j, imgSource.Picture.GetBitPixel(nlp.X, nlp.Y))
                            Else
                                dest.SetPixel(i, j, imgSource.Picture.GetPixel(nlp.X, nlp.Y))
                            End If

                        ElseIf method = InterpolationMethod.Bicubic Then

                        Else

                        End If
                    End If
                Next
            Next
            pm.Stop()

            imgSource.Picture.UnlockBits()
            dest.UnlockBits()
            ' The bitmap is saved only after it is unlocked.
            dest.SaveAs(newImageName)
            dest.Dispose()

            ' Places the new image by the lower-left, upper-left and lower-right corners of the
            ' output box.
            Dim resultId As ObjectId = InsertWebMap(newImageName, True, True, New Point2d(minX, minY), New Point2d(minX, maxY), New Point2d(maxX, minY))

            imgSource.Dispose()
            trans.Commit()

            Return New TwImageProcessResult With {
                .ObjectId = resultId,
                .Status = ImageProcessResultEnum.ResultOk
            }
        End Using
    End Function
    ''' <summary>
    ''' Joins the images into one north-up image over their combined extents, at the finest pixel
    ''' size among them. Each output pixel is taken, by nearest neighbour, from the first image in
    ''' list order (OrderId) whose outline holds it; pixels no image covers stay blank. The images
    ''' must share one pixel format. The result is saved, inserted, and given its world file.
    ''' </summary>
    Function Mosaic(images As List(Of RasterImage), newImageName As String, method As InterpolationMethod) As TwImageProcessResult
        Dim db As Database = HostApplicationServices.WorkingDatabase
        Using trans As Transaction = db.TransactionManager.StartTransaction()
            Dim sources As New List(Of TwImage)
            Try
                For i As Integer = 0 To images.Count - 1
                    ' OrderId records the list position, which is also the priority order used
                    ' below; each bitmap is locked as soon as it loads.
                    Dim t As New TwImage(images(i)) With {.OrderId = i}
                    sources.Add(t)
                    t.Picture.LockBits()
                Next
            Catch ex As OutOfMemoryException
                sources.ForEach(Sub(t) t.Picture.Dispose())
                Return New TwImageProcessResult With {.Status = ImageProcessResultEnum.ResultCannotAlocateMemory}
            End Try
            ' The first image sets the required format; any other format ends the run with
            ' ResultDifferentDepths.
            Dim pf As PixelFormat = sources(0).Picture.PixelFormat
            If sources.Any(Function(t) t.Picture.PixelFormat <> pf) Then
                sources.ForEach(Sub(t) t.Picture.Dispose())
                Return New TwImageProcessResult With {.Status = ImageProcessResultEnum.ResultDifferentDepths}
            End If

            ' The output box is the union of all outer boxes, and the pixel size is the finest
            ' among the sources.
            Dim minX As Double = sources.Min(Function(t) t.MBB.MinPoint.X), minY As Double = sources.Min(Function(t) t.MBB.MinPoint.Y)
            Dim maxX As Double = sources.Max(Function(t) t.MBB.MaxPoint.X), maxY As Double = sources.Max(Function(t) t.MBB.MaxPoint.Y)
            Dim ps As Double = sources.Min(Function(t) t.PixelSize)
            Dim destWidth As Integer = Math.Ceiling((maxX - minX) / ps)
            Dim destHeight As Integer = Math.Ceiling((maxY - minY) / ps)
            ' Snaps the right and bottom edges to whole pixels. Example: minX 0, maxX 10.3 and ps
            ' 1 give 11 columns, so maxX becomes 11.
            maxX = minX + destWidth * ps
            minY = maxY - destHeight * ps

            Dim dest As TwLockBitmap
            Try
                dest = New TwLockBitmap(destWidth, destHeight, pf)
                ' Indexed formats take the first image's palette, so the index values copied from
                ' every source are read through that palette.
                If (pf And PixelFormat.Indexed) <> 0 Then dest.Palette = sources(0).Picture.Palette
                dest.LockBits()
            Catch ex As System.Exception When TypeOf ex Is OutOfMemoryException Or TypeOf ex Is ArgumentException
                sources.ForEach(Sub(t) t.Picture.Dispose())
                Return New TwImageProcessResult With {.Status = ImageProcessResultEnum.ResultCannotAlocateMemory}
            End Try

            Dim pm As New Autodesk.AutoCAD.Runtime.ProgressMeter
            pm.Start("Συνενώνω ...")
            pm.SetLimit(destWidth)
            For i As Integer = 0 To destWidth - 1
                pm.MeterProgress()
                For j As Integer = 0 To destHeight - 1
                    ' Output pixel centre, with rows counted down from maxY.
                    Dim p As New Point3d(minX + ps * (i + 0.5), maxY - ps * (j + 0.5), 0)
                    For Each src In sources
                        If Not src.Contains(p) Then Continue For
                        Dim q As Point3d = p.TransformBy(src.ModelToPixelTransorm)
                        ' Rounds to the nearest source pixel. A rounded value can reach Width or
                        ' Height at the far edge (for example, 499.6 on a 500-pixel image gives
                        ' 500), and such a pixel is skipped in favour of the next source.
                        Dim x As Integer = Math.Round(q.X), y As Integer = Math.Round(q.Y)
                        If x < 0 Or y < 0 Or x >= src.Picture.Width Or y >= src.Picture.Height Then Continue For
                        If pf = PixelFormat.Format1bppIndexed Then
                            dest.SetPixel(i, j, src.Picture.GetBitPixel(x, y))
                        Else
                            dest.SetPixel(i, j, src.Picture.GetPixel(x, y))
                        End If
                        ' The first source that supplies the pixel wins; later sources are not
                        ' consulted.
                        Exit For
                    Next
                Next
            Next
            pm.Stop()

            dest.UnlockBits()
            dest.SaveAs(newImageName)
            dest.Dispose()
            ' Only the bitmaps are released; the RasterImage objects in the drawing are left open.
            sources.ForEach(Sub(t) t.Picture.Dispose())

            Dim resultId As ObjectId = InsertWebMap(newImageName, True, True, New Point2d(minX, minY), New Point2d(minX, maxY), New Point2d(maxX, minY))
            ' Writes the world file for the inserted image.
            ExportTfw(resultId)
            trans.Commit()
            Return New TwImageProcessResult With {.ObjectId = resultId, .Status = ImageProcessResultEnum.ResultOk}
        End Using
    End Function
End Class
