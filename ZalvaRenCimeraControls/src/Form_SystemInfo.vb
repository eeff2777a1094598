' Partial form class holding a system-info object and a component container.
Partial Public Class Form_SystemInfo
    Inherits ZalvaRen.Cimera.Controls.CimeraForm

    Private mzSystemInfo As ZalvaRen.Cimera.Common.CimeraSystemInfo
    Private components As System.ComponentModel.IContainer
End Class
