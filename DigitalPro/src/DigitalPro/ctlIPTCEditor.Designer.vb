Option Explicit On 
Option Strict On
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors.Repository

Namespace DigitalPro
Partial Public Class ctlIPTCEditor
    Inherits DevExpress.XtraEditors.XtraUserControl

    Public WithEvents lblIPTCSuppCategories As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCCaptionWriter As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCSource As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCHeadline As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCTransRef As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCCredit As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCCountry1 As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCCopyright As System.Windows.Forms.ComboBox
    Public WithEvents lblIPTCPriority As System.Windows.Forms.Label
    Public WithEvents lblComments As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents txtEdit As System.Windows.Forms.TextBox
    Public WithEvents btnRemoveCategory As DevExpress.XtraEditors.SimpleButton
    Public WithEvents btnAddCategory As DevExpress.XtraEditors.SimpleButton
    Public WithEvents lstIPTCCategories As System.Windows.Forms.ListBox
    Public WithEvents lblIPTCCategory As System.Windows.Forms.ComboBox
    Friend WithEvents layoutIPTCFields As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlItem14 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem15 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem16 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btnCategories As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnKeywords As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lstIPTCKeywords As System.Windows.Forms.ListBox
    Friend WithEvents LayoutControlGroup2 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem18 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem19 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlGroup3 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem21 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem22 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem9 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem12 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem13 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem17 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem20 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem32 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents treeXMP As DevExpress.XtraTreeList.TreeList
    Friend WithEvents LayoutControlItem23 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem24 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem35 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem38 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem40 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem42 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem43 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txtIPTCCreatorAddress As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtIPTCCreatorTelephone As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtIPTCCreatorCity As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtIPTCCreatorRegion As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtIPTCCreatorPostalCode As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtIPTCCreatorCountry As DevExpress.XtraEditors.TextEdit
End Class
End Namespace
