Imports ZalvaRen.Cimera.Common

Public Class ImportMetadataContextMenu
    Inherits CimeraListViewContextMenu

#Region " Methods "

    Public Sub New()


    End Sub

    ''' <summary>
    ''' Rebuilds visibility on each open: replace only when every selected row is a new item,
    ''' compare entries only when ExamDiff exists at its fixed path.
    ''' </summary>
    Public Overrides Sub BuildMenu(ByVal rzSelectedListViewItems As System.Windows.Forms.ListView.SelectedListViewItemCollection)

        ClearMenu()

        ' show open object collateral
        Items(0).Visible = True

        ' show create new object
        Items(3).Visible = True

        ' show load archived object collateral
        Items(4).Visible = True

        ' show map objects
        Items(5).Visible = True

        ' get compare from archive object collateral
        Items(6).Visible = True

        ' Stays False for an empty selection, so replace is hidden when nothing is selected.
        Dim bIsCanReplace As Boolean = False
        ' Every selected item's Tag must be a TagStructure, or the cast throws.
        For Each item As ListViewItem _
            In rzSelectedListViewItems

            ' cast the list view item tag to a TagStructure
            Dim rzTagStructure As Form_admin_ImportMetadata.TagStructure = item.Tag
            ' check if the object is an item and is new
            If ZalvaRen.Cimera.Common.CacheBase.IsItemType(rzTagStructure.ImportedCacheObject.ObjectID) = True AndAlso rzTagStructure.eCacheObjectCompare = Form_admin_ImportMetadata.CacheObjectCompare.New Then
                bIsCanReplace = True
            Else
                bIsCanReplace = False
                ' if an item is not new and can't be replaced then replace cannot be done
                ' so exit the loop
                Exit For
            End If

        Next

        If bIsCanReplace = True Then
            Items(1).Visible = True
        End If

        ' is exam dif on the computer
        If System.IO.File.Exists("C:\Program Files\ExamDiff Pro\ExamDiff.exe") Then
            ' viewing comparison's of items
            Items(7).Visible = True
            Items(8).Visible = True
        End If

    End Sub

#End Region

End Class
