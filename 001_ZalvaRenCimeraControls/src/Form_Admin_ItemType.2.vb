Imports ZalvaRen.Cimera.API.Admin
Imports ZalvaRen.Cimera.API.Core
Imports Infragistics.Win.Misc
Imports ZalvaRen.Cimera.API.Controls


Partial Public Class Form_Admin_ItemType
    Inherits CimeraForm
    Implements IUpdateHandler


#Region " Windows Form Designer generated code "




#End Region

End Class
