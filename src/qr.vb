''' <summary>
''' Shows the text of the QR code found in the last capture.
''' </summary>
Public Class qr
End Class
