' Captures a form's client area into a bitmap and prints it as one landscape page. PrintForm fills
' the shared memoryImage field through CaptureControl, the PrintPage handler draws that field
' while Print runs, and the Finally block disposes it.
Imports System.Drawing.Printing
Imports System.Drawing.Imaging

Public Class PrintGamen

    ''' <summary>
    ''' Valid only between the capture in PrintForm and its Finally block.
    ''' </summary>
    Private memoryImage As Bitmap

    Private Declare Auto Function BitBlt Lib "gdi32.dll" (
      ByVal hdcDest As IntPtr,
      ByVal nXDest As Integer,
      ByVal nYDest As Integer,
      ByVal nWidth As Integer,
      ByVal nHeight As Integer,
      ByVal hdcSrc As IntPtr,
      ByVal nXSrc As Integer,
      ByVal nYSrc As Integer,
      ByVal dwRop As Integer) As Boolean
    Const SRCCOPY As Integer = &HCC0020

    Public Sub PrintForm(frm As Form)
        memoryImage = CaptureControl(frm)

        Dim pd As PrintDocument = New PrintDocument
        AddHandler pd.PrintPage, New PrintPageEventHandler(AddressOf PrintDocument1_PrintPage)
        pd.DefaultPageSettings.Landscape = True
        Try
            ' Print raises PrintPage before returning, and the handler never sets HasMorePages, so
            ' only one page prints.
            pd.Print()
        Finally
            memoryImage.Dispose()
            pd.Dispose()
        End Try
    End Sub

    Private Function CaptureControl(ByVal ctrl As Control) As Bitmap
        Dim g1 As System.Drawing.Graphics
        ' 描画先とするImageオブジェクトを作成する
        g1 = ctrl.CreateGraphics()

        Dim img As New Bitmap(ctrl.ClientRectangle.Width, ctrl.ClientRectangle.Height, g1)
        Dim memg As Graphics = Graphics.FromImage(img)
        ' To get the hDC of the image
        Dim dc1 As IntPtr = g1.GetHdc
        ' To get the hDC of the screen.
        Dim dc2 As IntPtr = memg.GetHdc
        ' Transfer the screen to the bitmap.
        BitBlt(dc2, 0, 0, img.Width, img.Height, dc1, 0, 0, SRCCOPY)
        ' Release the hDC from the screen & image.
        g1.ReleaseHdc(dc1)
        ' Both handles are released before their Graphics objects are disposed.
        memg.ReleaseHdc(dc2)
        memg.Dispose()
        g1.Dispose()
        Return img
    End Function

    Private Sub PrintDocument1_PrintPage(sender As Object, e As PrintPageEventArgs)
        ' Scales the capture to 90%, so a 1000×600 capture is drawn at 900×540.
        Dim mod_print As Decimal = 0.9
        e.Graphics.DrawImage(memoryImage, 0, 0,
            Convert.ToInt32(memoryImage.Width * mod_print),
            Convert.ToInt32(memoryImage.Height * mod_print))
    End Sub

End Class
