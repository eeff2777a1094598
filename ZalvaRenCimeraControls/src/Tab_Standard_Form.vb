Option Explicit On 

#Region " Imports "

Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win

#End Region
