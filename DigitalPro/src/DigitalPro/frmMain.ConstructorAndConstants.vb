' Builds the main form and declares state the rest of the class shares: the constructor raises
' IsInitializing while the designer controls are created, and the fields hold a keyword
' collection, a key-sorted folder cache, helper forms created with the main form, and numbers for
' navigation groups and image indexes.
#Region " Imports "

Imports EXIFextractor

Imports DigitalPro.DP
Imports ActiproSoftware.Shared.Win32

Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.ImageProcessing.Transforms
Imports Atalasoft.Imaging.WinControls
Imports Atalasoft.Imaging.ImageProcessing.Document

Imports System.ComponentModel.Design

Imports DevExpress.XtraBars
Imports System.Drawing.Printing
Imports DevExpress.XtraEditors

Imports System.Management

Imports DevExpress.Utils.Drawing
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraNavBar


#End Region

Namespace DigitalPro
	Partial Friend Class frmMain
		Inherits DevExpress.XtraEditors.XtraForm

#Region "Code"

		Public Sub New()
			' The flag is cleared only as the last step, so it reads True through all of
			' construction.
			IsInitializing = True
			InitializeComponent()
			Dim b As New Atalasoft.Imaging.AtalaImage
			b.Dispose()
			Me.Name = "DigitalPro"
			IsInitializing = False
		End Sub

		Public keywords As New DevExpress.Xpo.XPCollection
		Public UseLayout As String = ""

		Private imgListLock As Object = New Object
		Friend fOffline As New frmOffline
		''' <summary>
		''' SortedList keeps entries ordered by key and rejects a duplicate key on Add.
		''' </summary>
		Friend folderCache As New System.Collections.SortedList
		Friend fStats As New frmStats

#Region "Constants"


        ''' <summary>
        ''' Group numbers run 0 to 4; as instance fields rather than Const values, each form holds
        ''' its own copy.
        ''' </summary>
        Public DP_GROUP_SHOOTS As Integer = 0
        Public DP_GROUP_SUBMISSIONS As Integer = 1
        Public DP_GROUP_BROWSE_IMAGES As Integer = 2
        Public DP_GROUP_ARCHIVES As Integer = 3
        Public DP_GROUP_OFFLINE As Integer = 4

        Public dp_IMAGE_INDEX_SHOOTS As Integer = 3
        Public dp_IMAGE_INDEX_SUBMISSIONS As Integer = 2
        Public dp_IMAGE_INDEX_BACKUPS As Integer = 19
        Public dp_IMAGE_INDEX_OFFLINE As Integer = 26

        Public dp_BACKUP_DAYS As Integer = 0


#End Region

#Region "Declarations"

#End Region

#End Region

	End Class

End Namespace
