Partial Class mdiLoaderParent

    ''' <summary>
    ''' Sets an image list from its resource ImageStream. The resources hold no icon art, so when
    ''' the stream is missing the list gets blank images instead, one for each name the designer gives.
    ''' </summary>
    Private Shared Sub SetImageStream(ByVal list As ImageList, ByVal stream As Object, ByVal count As Integer)
        If stream IsNot Nothing Then
            list.ImageStream = CType(stream, ImageListStreamer)
            Exit Sub
        End If

        For i As Integer = 1 To count
            list.Images.Add(New Bitmap(list.ImageSize.Width, list.ImageSize.Height))
        Next i
    End Sub

End Class
