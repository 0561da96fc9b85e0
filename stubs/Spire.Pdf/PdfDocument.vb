' Stand-in for Spire.Pdf's PdfDocument and its security settings: loads a PDF, and saves it
' encrypted with the user and owner passwords and permissions set, through PDFsharp.
Imports System.IO
Imports PdfSharp.Pdf.IO
Imports Spire.Pdf.Security

Public Enum FileFormat
    PDF
End Enum

Public Class PdfDocument
    Private source As Byte()

    Public ReadOnly Property Security As New PdfSecurity()

    Public Sub LoadFromFile(ByVal path As String)
        ' Only the bytes are kept here, so a file that is not a PDF fails later, in SaveToFile;
        ' Spire.Pdf parses the file on load.
        source = File.ReadAllBytes(path)
    End Sub

    Public Sub SaveToFile(ByVal path As String, ByVal format As FileFormat)
        Using input As New MemoryStream(source)
            Dim doc As PdfSharp.Pdf.PdfDocument = PdfReader.Open(input, PdfDocumentOpenMode.Modify)
            Dim settings = doc.SecuritySettings
            settings.UserPassword = Security.UserPassword
            settings.OwnerPassword = Security.OwnerPassword
            If Security.KeySize = PdfEncryptionKeySize.Key256Bit Then
                doc.SecurityHandler.SetEncryptionToV5()
            Else
                doc.SecurityHandler.SetEncryptionToV2With128Bits()
            End If
            settings.PermitPrint = (Security.Permissions And PdfPermissionsFlags.Print) <> 0
            settings.PermitFullQualityPrint = settings.PermitPrint
            settings.PermitExtractContent = (Security.Permissions And PdfPermissionsFlags.CopyContent) <> 0
            ' These four are denied whatever Permissions holds; Spire.Pdf sets each permission
            ' from its flags.
            settings.PermitModifyDocument = False
            settings.PermitAnnotations = False
            settings.PermitFormsFill = False
            settings.PermitAssembleDocument = False
            Using output As New MemoryStream()
                doc.Save(output)
                File.WriteAllBytes(path, output.ToArray())
            End Using
        End Using
    End Sub

    Public Sub Close()
        source = Nothing
    End Sub
End Class

Namespace Security
    Public Enum PdfEncryptionKeySize
        Key128Bit
        Key256Bit
    End Enum

    <Flags>
    Public Enum PdfPermissionsFlags
        None = 0
        Print = 4
        CopyContent = 16
    End Enum

    Public Class PdfSecurity
        Public Property KeySize As PdfEncryptionKeySize
        Public Property OwnerPassword As String = ""
        Public Property UserPassword As String = ""
        Public Property Permissions As PdfPermissionsFlags
    End Class
End Namespace
