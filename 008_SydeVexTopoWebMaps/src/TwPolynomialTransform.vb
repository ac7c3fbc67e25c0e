''' <summary>
''' Fits a 2D polynomial mapping from source to destination control points by least squares and
''' applies it to coordinates. The points come from the array constructor or from a
''' semicolon-separated file. Solve builds and solves the normal equations and stores the
''' coefficients, residuals and standard error. It also solves an inverse object built from the
''' swapped point sets. Transform and SavePoints call Solve themselves when it has not run, and
''' TransformBack passes points to the inverse object.
''' </summary>
Public Class TwPolynomialTransform
    Public SourcePoints() As TwPoint
    Public DestPoints() As TwPoint
    Public VPoints() As TwPoint
    ''' <summary>
    ''' Standard error of unit weight from the last Solve; it is 0 when there is no redundancy.
    ''' </summary>
    Public s0 As Double
    Private Solved As Boolean
    Private MyGrade As Byte
    ''' <summary>
    ''' Dx and Dy shift the source points onto the first destination point, and DDx and DDy then
    ''' recentre everything on the second shifted source point. Transform applies the same shifts so
    ''' that its input matches the fitted coefficients.
    ''' </summary>
    Private Dx, DDx As Double
    Private Dy, DDy As Double
    ''' <summary>
    ''' Coefficient vector of M rows: the X terms come first, then the same terms for Y starting at
    ''' row M/2.
    ''' </summary>
    Private X As DotNetMatrix.GeneralMatrix
    Private M As Integer
    Private XA As Array
    Private MyEPSGOrFx As String
    ''' <summary>
    ''' Only the public array constructor creates this inverse. The inverse has none of its own, and
    ''' a transform read from a file has none at all, so TransformBack throws for it.
    ''' </summary>
    Private PolynomialTranformBack As TwPolynomialTransform
    Public ReadOnly Property EPSGOrFx As String
        Get
            Return MyEPSGOrFx
        End Get
    End Property

    Public Property Grade() As Long
        Get
            Return MyGrade
        End Get
        Set(value As Long)
            If value <= MaxGrade Then
                MyGrade = CByte(value)
            Else
                Throw New Exception("Ο βαθμός του πολυωνύμου δε μπορεί να είναι μεγαλύτερος από τον μέγιστο βαθμό")
            End If
        End Set
    End Property
    Public ReadOnly Property MaxGrade() As Long
        Get
            Dim i As Long = 0
            ' Finds the largest degree whose term count (g+1)(g+2)/2 fits within the number of
            ' points: 6 points give degree 2, and 3 points give degree 1.
            Do While ((i + 1) * (i + 2)) / 2 <= SourcePoints.Length
                i += 1
            Loop
            i -= 1
            Return i
        End Get
    End Property
    Public ReadOnly Property IsSolved() As Boolean
        Get
            Return Solved
        End Get
    End Property

    Private Sub New(sp() As TwPoint, dp() As TwPoint, TranformBack As Boolean)
        Me.MyEPSGOrFx = Me.EPSGOrFx
        Me.SourcePoints = sp
        Me.DestPoints = dp
    End Sub
    Public Sub New(sp() As TwPoint, dp() As TwPoint, EPSGOrFx As String)
        Me.MyEPSGOrFx = EPSGOrFx
        Me.SourcePoints = sp
        Me.DestPoints = dp
        Me.PolynomialTranformBack = New TwPolynomialTransform(dp, sp, True)
    End Sub
    Public Sub New(FileName As String)
        Dim List() As String
        Dim i, g As Long
        Dim r As IO.StreamReader
        Try
            r = New IO.StreamReader(FileName)
        Catch ex As Exception
            Throw ex
        End Try
        Try
            ' The first line holds the EPSG-or-function text and an optional degree after a
            ' semicolon. Each later line is sourceX;sourceY;destX;destY, and the lines are counted
            ' first to size the arrays, then read again after a rewind.
            List = r.ReadLine.Split(CChar(";"))
            Me.MyEPSGOrFx = List(0)
            If List.Length > 1 Then
                g = CLng(List(1))
            End If
            Do While Not r.EndOfStream
                r.ReadLine()
                i += 1
            Loop
            ReDim Me.SourcePoints(i - 1)
            ReDim Me.DestPoints(i - 1)
            i = 0
            r.BaseStream.Seek(0, IO.SeekOrigin.Begin)
            List = r.ReadLine.Split(CChar(";"))
            Me.MyEPSGOrFx = List(0)
            Do While Not r.EndOfStream
                List = r.ReadLine.Split(CChar(";"))
                Me.SourcePoints(i) = New TwPoint(CDbl(List(0)), CDbl(List(1)))
                Me.DestPoints(i) = New TwPoint(CDbl(List(2)), CDbl(List(3)))
                i += 1
            Loop
            r.Close()
            ' A missing degree leaves 0, which Solve replaces with MaxGrade. A degree above
            ' MaxGrade throws here and is reported as the format error below.
            Me.Grade = g
        Catch ex As Exception
            r.Close()
            Throw New Exception("Η μορφή του αρχείου μετασχηματισμού δεν αναγνωρίζεται")
        End Try
    End Sub
    Public Sub Solve()
        Dim n As Integer
        If Me.SourcePoints.Length <> Me.DestPoints.Length Then
            Throw New Exception("Τα SourcePoints και DestPoints πρέπει να έχουν ίδια πληθυκότητα")
        End If
        If Me.SourcePoints.Length < 3 Or Me.DestPoints.Length < 3 Then
            Throw New Exception("Απαιτούνται τουλάχιστο 3 ομόλογα σημεία")
        End If
        If Me.MyGrade = 0 Then
            Me.MyGrade = CByte(Me.MaxGrade)
        End If
        ' Total unknowns for both axes; degree 1 gives 6, three per coordinate.
        Me.M = (Me.MyGrade + 1) * (Me.MyGrade + 2)
        n = Me.SourcePoints.Length
        If 2 * n - M < 0 Then
            Stop
        End If
        Dim A(n - 1, 3)
        Me.Dx = Me.DestPoints(0).X - Me.SourcePoints(0).X
        Me.Dy = Me.DestPoints(0).Y - Me.SourcePoints(0).Y
        For i As Long = 0 To (n - 1)
            A(i, 0) = Me.SourcePoints(i).X + Me.Dx
            A(i, 1) = Me.SourcePoints(i).Y + Me.Dy
            A(i, 2) = Me.DestPoints(i).X
            A(i, 3) = Me.DestPoints(i).Y
        Next
        ' This needs at least two points, which the check above ensures. Subtracting the second
        ' point from every column keeps the values that get raised to powers small.
        Me.DDx = A(1, 0)
        Me.DDy = A(1, 1)
        For i As Long = 0 To (n - 1)
            A(i, 0) -= Me.DDx
            A(i, 1) -= Me.DDy
            A(i, 2) -= Me.DDx
            A(i, 3) -= Me.DDy
        Next
        Dim N1 As New DotNetMatrix.GeneralMatrix(2 * n, M)
        Dim L As New DotNetMatrix.GeneralMatrix(2 * n, 1)
        For i As Long = 0 To (n - 1)
            Dim Ic As Long = 0
            ' Terms are ordered with fx in the outer loop and fy in the inner one, so for degree 1
            ' the columns are 1, y, x; Transform must walk the same order.
            For fx As Long = 0 To Me.Grade
                For fy As Long = 0 To (Me.Grade - fx)
                    N1.SetElement(i, Ic, (A(i, 0) ^ fx) * (A(i, 1) ^ fy))
                    ' Y equations fill rows n to 2n-1 and reuse each monomial in the second half
                    ' of the columns, so both axes are fitted independently within one system.
                    N1.SetElement(i + n, CInt(Ic + M / 2), N1.GetElement(i, Ic))
                    Ic += 1
                Next
            Next
            L.SetElement(i, 0, A(i, 2))
            L.SetElement(i + n, 0, A(i, 3))
        Next

        Dim NT As DotNetMatrix.GeneralMatrix = N1.Transpose
        Dim NN As DotNetMatrix.GeneralMatrix = NT.Multiply(N1)
        If NN.Determinant = 0 Then
            Throw New Exception("Ο προς αντιστροφή πίνακας έχει μηδενική ορίζουσα")
        End If
        NN = NN.Inverse

        ' Least-squares solution X = (NᵀN)⁻¹NᵀL; v then holds the residual of each equation.
        Me.X = NN.Multiply(NT.Multiply(L))
        Dim v As DotNetMatrix.GeneralMatrix = N1.Multiply(Me.X).Subtract(L)
        Dim vv As DotNetMatrix.GeneralMatrix = v.Transpose.Multiply(v)
        ' Redundancy is 2n - M; with 3 points at degree 1 it is 0, so s0 is set to 0.
        If 2 * n - M <> 0 Then
            Me.s0 = Math.Sqrt(vv.GetElement(0, 0) / (2 * n - M))
        Else
            Me.s0 = 0
        End If
        ReDim Me.VPoints(Me.SourcePoints.Length - 1)
        For i As Long = 0 To n - 1
            ' Each residual point pairs the X residual of row i with the Y residual of row i + n.
            Me.VPoints(i) = New TwPoint(v.GetElement(i, 0), v.GetElement(i + n, 0))

        Next
        If Me.PolynomialTranformBack IsNot Nothing Then
            ' The inverse is solved with the forward degree, so a failure there also ends this
            ' Solve before Solved is set.
            Me.PolynomialTranformBack.Grade = Me.Grade
            Me.PolynomialTranformBack.Solve()
        End If
        Me.XA = Me.X.Array

        Me.Solved = True

    End Sub

    Public Sub SavePoints(FileName As String)
        Dim wr As IO.StreamWriter
        Dim i As Long
        If Me.IsSolved = False Then
            Try
                Me.Solve()
            Catch ex As Exception
                Throw ex
            End Try
        End If
        wr = New IO.StreamWriter(FileName, False)
        ' Only the EPSG-or-function text is written as the header, so reloading leaves the degree
        ' at 0 and Solve then picks MaxGrade.
        wr.WriteLine(Me.MyEPSGOrFx)
        For Each p As TwPoint In Me.SourcePoints
            Dim r As TwPoint = Me.DestPoints(i)
            wr.WriteLine(p.X.ToString + ";" + p.Y.ToString + ";" + r.X.ToString + ";" + r.Y.ToString)
            i += 1
        Next
        wr.Close()
    End Sub

    Public Function Transform(p As Autodesk.AutoCAD.Geometry.Point3d) As Autodesk.AutoCAD.Geometry.Point3d
        Return New Autodesk.AutoCAD.Geometry.Point3d(Me.Transform(p.ToArray))
    End Function

    Public Function Transform(p As TwPoint) As TwPoint
        Return New TwPoint(Me.Transform(p.Coordinates))
    End Function

    Public Function Transform(p() As Double) As Double()
        If Me.IsSolved = False Then
            Try
                Me.Solve()
            Catch ex As Exception
                Throw ex
            End Try
        End If
        Dim pout(2) As Double
        Dim Ic As Integer = 0
        ' These lines change the caller's array in place, and p needs at least three elements
        ' because p(2) is copied to the output. The TwPoint and Point3d overloads pass fresh
        ' arrays, so their inputs are unchanged.
        p(0) = p(0) + Me.Dx - Me.DDx
        p(1) = p(1) + Me.Dy - Me.DDy
        For fx As Byte = 0 To Me.MyGrade
            For fy As Byte = 0 To (Me.MyGrade - fx)
                Dim a, b As Double
                a = p(0)
                b = p(1)
                If fx = 0 Then
                    a = 1
                Else
                    ' a starts as p(0), so this loop multiplies fx - 1 more times to reach
                    ' p(0)^fx; b below does the same for Y.
                    For i As Byte = 2 To fx
                        a *= p(0)
                    Next
                End If
                If fy = 0 Then
                    b = 1
                Else
                    For i As Byte = 2 To fy
                        b *= p(1)
                    Next
                End If
                ' Worked example for degree 1: X' = c0 + c1·y + c2·x + DDx, with c0 to c2 in rows
                ' 0 to 2 and the Y coefficients in rows 3 to 5.
                pout(0) += a * b * Me.X.GetElement(Ic, 0)
                pout(1) += a * b * Me.X.GetElement(Ic + Me.M / 2, 0)
                Ic += 1
            Next
        Next
        pout(0) += Me.DDx
        pout(1) += Me.DDy
        pout(2) = p(2)
        Return pout
    End Function

    Public Function TransformBack(p() As Double) As Double()
        Dim pout() As Double
        If Me.PolynomialTranformBack IsNot Nothing Then
            ' If the forward Solve has not run, the inverse's own Transform solves it on first use
            ' at its own MaxGrade.
            pout = Me.PolynomialTranformBack.Transform(p)
        Else
            Throw New Exception("No polynomial tranform back")
        End If
        Return pout
    End Function
    Public Function TransformBack(p As Autodesk.AutoCAD.Geometry.Point3d) As Autodesk.AutoCAD.Geometry.Point3d
        If Me.PolynomialTranformBack IsNot Nothing Then
            Return Me.PolynomialTranformBack.Transform(p)
        Else
            Throw New Exception("No polynomial tranform back")
        End If
    End Function

    Public Function TransformBack(p As TwPoint) As TwPoint
        If Me.PolynomialTranformBack IsNot Nothing Then
            Return Me.PolynomialTranformBack.Transform(p)
        Else
            Throw New Exception("No polynomial tranform back")
        End If
    End Function


End Class
