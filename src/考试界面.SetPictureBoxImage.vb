' Draws an image file onto a bitmap the size of a picture box. GetScaleZoomRect shrinks one side
' of the target rectangle so the image keeps its aspect ratio.
Imports System.Drawing.Drawing2D
Imports Microsoft.Office.Interop
Imports Word = Microsoft.Office.Interop.Word
Imports System.Data.OleDb
Imports System.Data.Sql
Imports System.Data.SqlClient


Partial Public Class 考试界面
    Inherits Form


    Friend Sub SetPictureBoxImage(pb As PictureBox, sFileName As String)
        Dim map As Bitmap = New Bitmap(pb.Width, pb.Height)
        Dim g As Graphics = Graphics.FromImage(map)
        Dim img As Image = Image.FromFile(sFileName)
        Dim Rectan As Rectangle = New Rectangle(0, 0, map.Width, map.Height)
        ' Rectan's width and height are written back through ByRef, so the image is drawn from the
        ' top-left corner.
        GetScaleZoomRect(img.Width, img.Height, Rectan.Width, Rectan.Height)
        g.DrawImage(img, Rectan)
        ' Disposing the image releases the file that Image.FromFile keeps locked.
        img.Dispose()
        g.Dispose()
        If pb.Image IsNot Nothing Then pb.Image.Dispose()
        pb.Image = map
    End Sub
    Friend Function GetScaleZoomRect(nSrcWidth As Integer, nSrcHeight As Integer, ByRef nDstWidth As Integer, ByRef nDstHeight As Integer) As Object
        ' For example, a 400x200 source in a 100x100 box has ratio 2, which is not below 1, so the
        ' height becomes 50.
        If (CDbl(nSrcWidth) / CDbl(nSrcHeight) < CDbl(nDstWidth) / CDbl(nDstHeight)) Then
            nDstWidth = CInt((nDstHeight * (CDbl(nSrcWidth) / CDbl(nSrcHeight))))
        Else
            nDstHeight = CInt((nDstWidth * (CDbl(nSrcHeight) / CDbl(nSrcWidth))))
        End If
        Return 0
    End Function

End Class
