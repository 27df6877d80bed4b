' Stand-in for the DevExpress WinForms library: DevExpress.XtraBars.Helpers (skin gallery helper).
Namespace DevExpress.XtraBars.Helpers

    Public Class SkinHelper
        ' The stand-in has no skins to list, so the gallery stays as the designer set it.
        Public Shared Sub InitSkinGallery(galleryItem As RibbonGalleryBarItem, useDefaultCustomSkins As Boolean)
        End Sub
    End Class

End Namespace
