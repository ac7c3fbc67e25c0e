' Draws temporary vectors in the active document's editor through native grdraw entry points, so
' nothing is added to the drawing database. DisplayPosition brings a point into view and marks it
' with a crosshair scaled to the view, and DisplayDirection draws a fixed-size arrow. Both send
' each vector through the private acedGrDraw wrapper, which selects the native import that is
' actually called.
Imports System.Runtime.InteropServices
Imports Ap = Autodesk.AutoCAD.ApplicationServices
Imports Db = Autodesk.AutoCAD.DatabaseServices
Imports Ed = Autodesk.AutoCAD.EditorInput
Imports Gm = Autodesk.AutoCAD.Geometry

Public Module GrDraw

        ''' <summary>
        ''' Native bindings to one draw-vector entry point in different host executables; each takes
        ''' from and to points as three-element double arrays, a color index and a highlight flag.
        ''' </summary>
        <DllImport("pcad.exe", CallingConvention:=CallingConvention.Cdecl, EntryPoint:="sds_grdraw")>
        Public Function sdsGrDrawProgecad(<MarshalAs(UnmanagedType.LPArray)> fromPoint As Double(), <MarshalAs(UnmanagedType.LPArray)> toPoint As Double(), color As Integer, hl As Integer) As Integer

        End Function

        <DllImport("Icad.exe", CallingConvention:=CallingConvention.Cdecl, EntryPoint:="sds_grdraw")>
        Public Function sdsGrDrawActcad(<MarshalAs(UnmanagedType.LPArray)> fromPoint As Double(), <MarshalAs(UnmanagedType.LPArray)> toPoint As Double(), color As Integer, hl As Integer) As Integer

        End Function

        <DllImport("accore.dll", CallingConvention:=CallingConvention.Cdecl, EntryPoint:="acedGrDraw")>
        Public Function acedGrDraw2013(<MarshalAs(UnmanagedType.LPArray)> fromPoint As Double(), <MarshalAs(UnmanagedType.LPArray)> toPoint As Double(), color As Integer, hl As Integer) As Integer

        End Function

        <DllImport("acad.exe", CallingConvention:=CallingConvention.Cdecl, EntryPoint:="acedGrDraw")>
        Public Function acedGrDraw2012(<MarshalAs(UnmanagedType.LPArray)> fromPoint As Double(), <MarshalAs(UnmanagedType.LPArray)> toPoint As Double(), color As Integer, hl As Integer) As Integer

        End Function

        <DllImport("ZWCAD.exe", CallingConvention:=CallingConvention.Cdecl, EntryPoint:="zcedGrDraw")>
        Public Function zcedGrDraw(<MarshalAs(UnmanagedType.LPArray)> fromPoint As Double(), <MarshalAs(UnmanagedType.LPArray)> toPoint As Double(), color As Integer, hl As Integer) As Integer

        End Function

        <DllImport("user32.dll", EntryPoint:="SetFocus")>
        Private Function SetFocus(ByVal hWnd As IntPtr) As IntPtr

        End Function

        Public Sub DisplayPosition(x As Double, y As Double)
            Dim editor As Ed.Editor = Ap.Application.DocumentManager.MdiActiveDocument.Editor
            Dim v As Db.ViewTableRecord
            v = editor.GetCurrentView()
            ' A point strictly inside half the width and height around the center keeps the
            ' current view; otherwise a view of the same size, at least 10 units each way, is
            ' centered on it.
            If x < v.CenterPoint.X + v.Width / 2 And x > v.CenterPoint.X - v.Width / 2 And y < v.CenterPoint.Y + v.Height / 2 And y > v.CenterPoint.Y - v.Height / 2 Then
                Ap.Application.DocumentManager.MdiActiveDocument.Editor.SetCurrentView(editor.GetCurrentView())
            Else
                Dim vc As Db.ViewTableRecord = New Db.ViewTableRecord()
                Dim pt As Gm.Point2d = New Gm.Point2d(x, y)
                vc.CenterPoint = pt
                vc.Width = Math.Max(10, v.Width)
                vc.Height = Math.Max(10, v.Height)
                Ap.Application.DocumentManager.MdiActiveDocument.Editor.SetCurrentView(vc)
            End If

            ' Arm length comes from the view read before any change, so the marker scales with
            ' zoom; a 300 by 200 view gives size 200, arms from 20 to about 3.3 units out, and a
            ' central cross 2 units across.
            Dim size As Double = Math.Min(v.Width, v.Height)

            Dim ptFrom As Double(), ptTo As Double()
            ptFrom = {x, y - size / 10, 0}
            ptTo = {x, y - size / 60, 0}
            acedGrDraw(ptFrom, ptTo, 2, 0)
            ptFrom = {x, y + size / 10, 0}
            ptTo = {x, y + size / 60, 0}
            acedGrDraw(ptFrom, ptTo, 2, 0)
            ptFrom = {x - size / 10, y, 0}
            ptTo = {x - size / 60, y, 0}
            acedGrDraw(ptFrom, ptTo, 2, 0)
            ptFrom = {x + size / 10, y, 0}
            ptTo = {x + size / 60, y, 0}
            acedGrDraw(ptFrom, ptTo, 2, 0)
            ptFrom = {x, y - size / 200, 0}
            ptTo = {x, y + size / 200, 0}
            acedGrDraw(ptFrom, ptTo, 2, 0)
            ptFrom = {x - size / 200, y, 0}
            ptTo = {x + size / 200, y, 0}
            acedGrDraw(ptFrom, ptTo, 2, 0)

            ' Shows the drawn vectors before the view record read at the start is disposed.
            Ap.Application.UpdateScreen()
            v.Dispose()
        End Sub

        Public Sub DisplayDirection(x As Double, y As Double, directionX As Double, directionY As Double)
            ' Despite its name, size holds the angle from (x, y) toward the direction point;
            ' coincident points give Atan2(0, 0) = 0, an arrow along +X.
            Dim size As Double = Math.Atan2(directionY - y, directionX - x)

            Dim ptFrom(2) As Double, ptTo(2) As Double

            ptFrom(0) = x
            ptFrom(1) = y

            ' The shaft is one drawing unit long at any zoom; a direction point due east puts the
            ' tip at (x + 1, y).
            ptTo(0) = x + Math.Cos(size) * 1
            ptTo(1) = y + Math.Sin(size) * 1

            acedGrDraw(ptFrom, ptTo, 2, 0)

            ' Each barb starts half a unit out at 120 degrees either side of the direction and
            ' ends at the tip; due east gives starts at (x - 0.25, y ∓ 0.433).
            ptFrom(0) = x + Math.Cos(size - Math.PI * 2 / 3) * 0.5
            ptFrom(1) = y + Math.Sin(size - Math.PI * 2 / 3) * 0.5

            acedGrDraw(ptFrom, ptTo, 2, 0)

            ptFrom(0) = x + Math.Cos(size + Math.PI * 2 / 3) * 0.5
            ptFrom(1) = y + Math.Sin(size + Math.PI * 2 / 3) * 0.5

            acedGrDraw(ptFrom, ptTo, 2, 0)
        End Sub


        ''' <summary>
        ''' Only the acad.exe import is called and its result is discarded, so this wrapper always
        ''' returns 0; targeting another host means changing this one call.
        ''' </summary>
        Private Function acedGrDraw(<MarshalAs(UnmanagedType.LPArray)> fromPoint As Double(), <MarshalAs(UnmanagedType.LPArray)> toPoint As Double(), color As Integer, hl As Integer) As Integer

            acedGrDraw2012(fromPoint, toPoint, color, hl)

        End Function


    End Module
