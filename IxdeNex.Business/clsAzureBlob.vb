Imports System.IO
Imports Azure.Storage.Blobs
Imports Azure.Storage.Blobs.Models

''' <summary>
''' Profile pictures in Azure Blob storage. The storage account comes from the connection string in
''' the AppSettings key "Blob_ConnectionString"; the picture of a driver or co-op is the blob
''' "{path}/{titulo}.jpg" of the given container, which is where Modulo.Blob_Profile_Coop_Path
''' sends the apps.
''' </summary>
Public Class clsAzureBlob

    ''' <summary>
    ''' Writes the base64 picture (overwriting the old one) and returns the blob's address. clear
    ''' True first deletes the stored picture, so clear with no picture only removes it. "" on
    ''' failure.
    ''' </summary>
    Public Shared Function UploadImage64Profile(containerName As String, path As String, titulo As String, image64 As String, clear As Boolean) As String
        Try
            Dim vConnection As String = RSModule.GetAppSetting("Blob_ConnectionString", "")
            If String.IsNullOrEmpty(vConnection) OrElse String.IsNullOrEmpty(titulo) Then Return ""

            Dim vName As String = (If(path, "").Replace("\", "/").Trim("/"c) & "/" & titulo & ".jpg").TrimStart("/"c)
            Dim vContainer As BlobContainerClient = New BlobServiceClient(vConnection).GetBlobContainerClient(containerName)
            Dim vBlob As BlobClient = vContainer.GetBlobClient(vName)

            If clear Then vBlob.DeleteIfExists()

            If Not String.IsNullOrEmpty(image64) Then
                Dim vBase64 As String = image64
                If vBase64.StartsWith("data:") AndAlso vBase64.Contains(",") Then vBase64 = vBase64.Substring(vBase64.IndexOf(",") + 1)
                Using vStream As New MemoryStream(Convert.FromBase64String(vBase64))
                    vBlob.Upload(vStream, New BlobUploadOptions With {.HttpHeaders = New BlobHttpHeaders With {.ContentType = "image/jpeg"}})
                End Using
            ElseIf Not clear Then
                Return ""
            End If

            Return vBlob.Uri.ToString()

        Catch ex As Exception
            Common.FixErrors.TrataErroAsync("clsAzureBlob", "UploadImage64Profile", ex, True, "Path: " & path & " / Titulo: " & titulo, False, "XX")
        End Try
        Return ""
    End Function

End Class
