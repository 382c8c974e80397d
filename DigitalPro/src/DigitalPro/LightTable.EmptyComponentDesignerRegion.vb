Imports System.drawing.imaging
Imports System.ComponentModel
Imports Atalasoft.imaging.codec
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Card
Imports DevExpress.Utils
Imports DevExpress.utils.drag
Imports DevExpress.Utils.Menu
Imports DevExpress.Data
Imports DigitalPro.clsMenuItems
Imports Atalasoft.imaging

Namespace DigitalPro
Partial Class LightTable
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "Component Designer generated code "

#End Region

End Class
End Namespace
