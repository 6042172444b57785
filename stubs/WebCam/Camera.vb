' Stand-in for the webcam, which is not attached here: each frame is a picture made in code, a
' gradient with the time drawn on it, so frmWebCam has something to show and return.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Public Class Camera

    Public Function GetFrame() As Bitmap
        Dim frame As New Bitmap(320, 240)
        Using g As Graphics = Graphics.FromImage(frame)
            Using brush As New LinearGradientBrush(New Rectangle(0, 0, frame.Width, frame.Height), Color.Navy, Color.Orange, LinearGradientMode.ForwardDiagonal)
                g.FillRectangle(brush, 0, 0, frame.Width, frame.Height)
            End Using
            Using font As New Font(FontFamily.GenericSansSerif, 24)
                g.DrawString(DateTime.Now.ToString("HH:mm:ss"), font, Brushes.White, 10, 10)
            End Using
        End Using
        Return frame
    End Function

End Class
