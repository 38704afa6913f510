' Shows a check-mark GIF on two buttons, one loaded from disk and one from an image list, each as
' a square thumbnail sized to its button's height. It also loads a surface-soil onsite image from
' disk and from another image list into two bitmaps. The two picture boxes' Paint handlers draw
' these bitmaps. Load must fill the bitmaps first; if it fails, the Paint handlers skip drawing
' and the boxes stay blank.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop


Public Class ImageTest
    ''' <summary>
    ''' These hold the Graphics passed to each Paint event and are only valid during that handler.
    ''' </summary>
    Dim G0fromFile, G0fromResource As Graphics

    Dim BmpBaseFromFile As Bitmap
    Dim BmpBaseFromResource As Bitmap
    Dim BmpBaseFromFileName As String

    Private Sub imageTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim imgFromFile, imgFromResource As Image
        ' This is passed as callback data to GetThumbnailImage, whose abort callback is Nothing.
        Dim abort As New IntPtr
        Dim BitMapsPath, key As String
        Try

            BitMapsPath = MainSteps.UIrisc5Path & "\Bitmaps"

            Dim imgStream As IO.FileStream = IO.File.OpenRead(BitMapsPath & "\Check_bmp.gif")
            imgFromFile = Image.FromStream(imgStream)

            ' The thumbnail side equals the button height, so a 23-pixel-high button gets a 23x23
            ' image.
            btFromFile.Image = imgFromFile.GetThumbnailImage(btFromFile.Height, btFromFile.Height, Nothing, abort)
            ' GetThumbnailImage returns a separate image, so the source image and its stream can
            ' be disposed.
            imgFromFile.Dispose()
            imgStream.Dispose()
            btFromFile.ImageAlign = ContentAlignment.MiddleRight

            imgFromResource = MainSteps.ImageListBitMaps.Images("Check_bmp.gif")
            btFromResource.Image = imgFromResource.GetThumbnailImage(btFromResource.Height, btFromResource.Height, Nothing, abort)
            imgFromResource.Dispose()
            btFromResource.ImageAlign = ContentAlignment.MiddleRight


            BmpBaseFromFileName = MainSteps.UIrisc5Path & "\Bitmaps_bmp\onsite\Surface Soil onsite.gif"
            ' This bitmap is kept at full size and is not scaled to the picture box.
            BmpBaseFromFile = New Bitmap(IO.File.OpenRead(BmpBaseFromFileName))


            key = "Surface Soil onsite.gif"
            imgFromResource = MainSteps.ImageListOnSite.Images(key)
            ' The resource image is shrunk to a square the height of the picture box before it is
            ' copied into a bitmap.
            Dim imgThumb As Image = imgFromResource.GetThumbnailImage(pbFromResource.Height, pbFromResource.Height, Nothing, abort)
            imgFromResource.Dispose()
            imgFromResource = imgThumb

            ' Copying into a new Bitmap lets the thumbnail be disposed on the next line.
            BmpBaseFromResource = New Bitmap(imgFromResource)
            imgFromResource.Dispose()

        Catch ex As Exception
            GlobalCatchMessage("", "imageTest", "imageTest_Load", ex.Message)
        End Try
    End Sub

    Private Sub pbFromFile_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pbFromFile.Paint
        G0fromFile = e.Graphics
        Try

            ' The bitmap is Nothing when Load failed before assigning it.
            If Not IsNothing(BmpBaseFromFile) Then

                ' The image is drawn unscaled at the top-left corner, so any part larger than the
                ' box is clipped.
                G0fromFile.DrawImage(BmpBaseFromFile, 0, 0)

            End If
        Catch ex As Exception
            GlobalCatchMessage("", "imageTest", "pbFromFile_Paint", ex.Message)
        End Try

    End Sub


    Private Sub pbFromResource_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pbFromResource.Paint
        G0fromResource = e.Graphics
        Try
            If Not IsNothing(BmpBaseFromResource) Then
                G0fromResource.DrawImage(BmpBaseFromResource, 0, 0)

            End If
        Catch ex As Exception
            GlobalCatchMessage("", "imageTest", "pbFromResource_Paint", ex.Message)
        End Try

    End Sub

End Class
