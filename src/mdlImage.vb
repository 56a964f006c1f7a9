' Converts files and pictures to and from Base64. WriteBase64 appends a file as a vCard PHOTO
' property to an open writer and deletes the file once it is written. FileToBase64 writes the same
' lines, unindented, to a new file. ImportImage re-encodes a picture file as PNG through
' ImageToBase64, and Base64ToImage turns such text back into an image.
Imports System.IO

Module mdlImage
    Public Function WriteBase64(oWriter As StreamWriter, sFileIn As String) As Boolean

        WriteBase64 = False
        Dim FSin As FileStream = Nothing

        Try

            FSin = New FileStream(sFileIn, FileMode.Open, FileAccess.Read)
            Dim pos As Integer

            oWriter.WriteLine("PHOTO;TYPE=JPEG;ENCODING=BASE64:")

            ' The buffer holds 57 bytes, which encode to exactly 76 Base64 characters with no
            ' padding, so each full chunk makes one even line and only the last line may carry
            ' padding.
            Dim myData(56) As Byte
            Do
                pos = FSin.Read(myData, 0, myData.Length)
                If pos > 0 Then
                    ' The leading space marks each line as a continuation of the PHOTO property.
                    oWriter.WriteLine(" " & Convert.ToBase64String(myData, 0, pos))
                End If

            Loop Until pos = 0

            oWriter.WriteLine(" ")

            FSin.Close()

            ' The source is deleted only after everything was written; on failure it stays and
            ' False is returned.
            File_Delete(sFileIn)

            Return True

        Catch ex As Exception
            If FSin IsNot Nothing Then FSin.Close()
            Return False
        End Try

    End Function

    Public Function FileToBase64(sFileIn As String, sFileOut As String) As Boolean
        Dim pos As Integer
        Dim FSin As FileStream = Nothing
        Dim SWout As StreamWriter = Nothing

        FileToBase64 = False

        Try
            If File.Exists(sFileOut) Then File.Delete(sFileOut)
            FSin = New FileStream(sFileIn, FileMode.Open, FileAccess.Read)
            SWout = New StreamWriter(sFileOut, False, System.Text.Encoding.Default)
            Dim myData(56) As Byte

            Do
                pos = FSin.Read(myData, 0, myData.Length)
                If pos > 0 Then
                    SWout.WriteLine(Convert.ToBase64String(myData, 0, pos))
                End If
            Loop Until pos = 0

            FSin.Close()
            SWout.Close()

            FileToBase64 = True

        Catch ex As Exception
            If FSin IsNot Nothing Then FSin.Close()
            If SWout IsNot Nothing Then SWout.Close()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns an empty string when the file does not exist; any readable format comes back as PNG.
    ''' </summary>
    Public Function ImportImage(BildPath) As String

        If File_Exist(BildPath) Then

            Using Bild As System.Drawing.Image = System.Drawing.Image.FromFile(BildPath)
                ImportImage = ImageToBase64(CType(Bild, System.Drawing.Bitmap), System.Drawing.Imaging.ImageFormat.Png)
            End Using

            Return ImportImage

        Else
            Return ""

        End If

    End Function


    Public Function ImageToBase64(ByVal image As System.Drawing.Image,
        ByVal format As System.Drawing.Imaging.ImageFormat) As String

        Using ms As New MemoryStream()

            ' Convert Image to byte[]
            image.Save(ms, format)

            Dim imageBytes As Byte()
            imageBytes = ms.ToArray()

            ' Convert byte[] to Base64 String
            Dim base64String As String = Convert.ToBase64String(imageBytes)

            Return base64String

        End Using

    End Function


    Public Function Base64ToImage(ByVal base64String As String) As System.Drawing.Image

        ' Convert Base64 String to byte[]
        Dim imageBytes As Byte()
        imageBytes = System.Convert.FromBase64String(base64String)

        Dim ms As MemoryStream = New MemoryStream(imageBytes, 0, imageBytes.Length)

        ' Convert byte[] to Image
        ms.Write(imageBytes, 0, imageBytes.Length)
        ' The stream is left open because an image made by FromStream needs its stream for its
        ' whole lifetime; invalid Base64 throws from FromBase64String to the caller.
        Return System.Drawing.Image.FromStream(ms, True)

    End Function

End Module
