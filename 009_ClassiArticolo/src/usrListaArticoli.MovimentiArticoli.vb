Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Math 'mat
Imports ClassiInterfaccia
Imports mdlBaseClasses
Imports <xmlns:ns="Foglio1">

Partial Public Class usrListaArticoli

    ''' <summary>
    ''' Any method bound to one of these delegates must match its parameters exactly; for example,
    ''' DelegateAddImagesArticoli needs a String key and an Image.
    ''' </summary>
    Delegate Sub DelegateAzzeraListaArticoli()
    Delegate Sub DelegateRefreshListaArticoli()
    Delegate Sub DelegateSetBackgroundImageListArticoli(ByVal lSetImage As Boolean, ByVal nProgress As Long)
    Delegate Sub DelegateAddImagesArticoli(cKey As String, oImage As System.Drawing.Image)
    Delegate Sub DelegateRemoveFromImagesArticoli(cKey As String)
    Delegate Sub DelegateAddItemListaArticoli(oItem As clsNodeListViewItem)
    Private Delegate Sub DelegateSetListViewArticoliVisible(ByVal Visible As Boolean)

End Class
