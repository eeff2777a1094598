Imports Infragistics.Win.Misc


Partial Public Class Form_Admin_ItemType
    Inherits CimeraForm
    Implements IUpdateHandler


#Region " Windows Form Designer generated code "




#End Region

End Class
