#Region " Imports "

Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Resources

Imports System.Management

Imports Microsoft.Win32

Imports Atalasoft.dotImage.Lib

Imports SkySoftware.ShellObjects

Imports PhotoLoader = Atalasoft.dotImage.Lib.Loader

#End Region

Namespace DigitalPro
Partial Friend Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

	#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' This field and the two below are declared in a separate partial part of frmMain but belong
    ''' to the same class. Friend lets any code in the assembly reach them and attach handlers.
    ''' </summary>
    Friend WithEvents btnZalbeZaLLC As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnWildlifeResearchPhotography As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnObviDex As DevExpress.XtraBars.BarLargeButtonItem

	#End Region

End Class
End Namespace
