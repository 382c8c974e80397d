' Creates shoot folders under the configured shoot directory and shows each as an item in the
' first group of the main window's navigation bar. AddShoot checks the target name first: a file
' with that name is refused, an existing folder is matched to its existing bar item, and a new
' folder is created and handed to ItemCreate. ItemCreate and ItemCreateFast both store a dpFolder
' in fMain.folderCache and put its cache key in the new item's Tag, so code holding a bar item can
' look its folder up again. Both add the item to the control's Items before linking it into the
' group.
Option Explicit On 
Option Strict On

Imports DevExpress.XtraNavBar
Imports DigitalPro.imageDB
Imports DigitalPro.resCode

Namespace DigitalPro
Public Module Shoots

    ''' <summary>
    ''' Returns the bar item for the shoot, or Nothing when a file blocks the name, when an existing
    ''' folder has no matching link, or when iterating the links fails.
    ''' </summary>
    Public Function AddShoot(ByRef sDirName As String, ByVal AdditionalReader As Boolean) As DevExpress.XtraNavBar.NavBarItem
        Dim bOK As DialogResult
        Dim nbItem As DevExpress.XtraNavBar.NavBarItem = Nothing
        Dim gShoots As DevExpress.XtraNavBar.NavBarGroup = fMain.cProjects.Groups.Item(0)

        ' A plain file with the shoot's name would stop the folder from being created, so the user
        ' is told and nothing is added.
        If System.IO.File.Exists(System.IO.Path.Combine(dpSettings_Renamed.sShootDir, sDirName)) Then
            'What kind of crackhead would do this?!
            bOK = DevExpress.XtraEditors.XtraMessageBox.Show("There is already a file with the name: " & sDirName & ". Please choose another.", SPLicense.AppName & " Dialog", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return Nothing
        End If

        If System.IO.Directory.Exists(System.IO.Path.Combine(dpSettings_Renamed.sShootDir, sDirName)) Then
            Dim fTempInfo As IO.DirectoryInfo = New System.IO.DirectoryInfo(System.IO.Path.Combine(dpSettings_Renamed.sShootDir, sDirName))
            bOK = DialogResult.Yes

            ' bOK is set to Yes just above, so an existing folder always goes on to reuse its bar
            ' item.
            If bOK = DialogResult.Yes Then 'issue is seen when people scan duplicate shoot names in a same day. Prompt user and allow it.
                Dim litem As DevExpress.XtraNavBar.NavBarItemLink
                Try
                    fTempInfo = New System.IO.DirectoryInfo(System.IO.Path.Combine(dpSettings_Renamed.sShootDir, sDirName))
                    nbItem = Nothing

                    For Each litem In gShoots.ItemLinks
                        ' Matching ignores case and drops any extension, so folder "Smith.Jones"
                        ' matches a link captioned "smith".
                        If LCase(litem.Item.Caption) = LCase(System.IO.Path.GetFileNameWithoutExtension(fTempInfo.FullName)) Then
                            Return litem.Item
                        End If
                    Next
                Catch ex As Exception
                    dpEx(ex, "Problem iterating existing shoots", False)
                End Try
            Else
                Return Nothing
            End If
        Else
            'If not existing, create it and add link in left bar
            Dim fTempInfo As IO.DirectoryInfo
            fTempInfo = IO.Directory.CreateDirectory(System.IO.Path.Combine(dpSettings_Renamed.sShootDir, sDirName))
            ' Unique is True, so if the bar already holds that caption, ItemCreate returns Nothing
            ' even though the folder was just created.
            Return ItemCreate(fMain.cProjects, gShoots, fTempInfo, fMain.dp_IMAGE_INDEX_SHOOTS, True)
        End If
    End Function

    ''' <summary>
    ''' Does the same work as ItemCreate but takes the folder's name and path as strings and skips
    ''' the duplicate-caption check, so the caller must avoid adding the same folder twice.
    ''' </summary>
    Public Function ItemCreateFast(ByRef cBar As DevExpress.XtraNavBar.NavBarControl, ByVal gGroup As DevExpress.XtraNavBar.NavBarGroup, ByVal sName As String, ByVal sFullName As String, ByVal iIcon As Integer) As DevExpress.XtraNavBar.NavBarItem
        On Error GoTo ErrHandler

        Dim nbItems As DevExpress.XtraNavBar.NavLinkCollection = gGroup.ItemLinks
        Dim fCached As New dpFolder
        fCached.fName = sName
        fCached.sPathName = sFullName

        Dim objNavBarItem As New DevExpress.XtraNavBar.NavBarItem
        objNavBarItem.Caption = System.IO.Path.GetFileNameWithoutExtension(sFullName)
        objNavBarItem.SmallImageIndex = iIcon
        ' The new key equals the count before adding, and Tag stores Count - 1 after adding, which
        ' is that same key; for example with keys 0 to 2 present, the folder gets key 3 and Tag 3.
        fMain.folderCache.Add(fMain.folderCache.Count, fCached)
        objNavBarItem.Tag = fMain.folderCache.Count - 1
        cBar.Items.Add(objNavBarItem)
        'This does the real work
        gGroup.ItemLinks.Add(objNavBarItem)
        tracePrint("Have added link to collection")

        Return objNavBarItem
' On any error the handler reports it and the function ends without a Return, so the caller
' receives Nothing.
ErrHandler:
        dpError("Creating new Item")
    End Function

    ''' <summary>
    ''' Returns the new linked item, or Nothing when Unique finds an existing caption or when an
    ''' exception is reported through dpEx.
    ''' </summary>
    Public Function ItemCreate(ByRef cBar As DevExpress.XtraNavBar.NavBarControl, ByVal gGroup As DevExpress.XtraNavBar.NavBarGroup, ByRef fFolder As System.IO.DirectoryInfo, ByRef iIcon As Integer, Optional ByVal Unique As Boolean = True) As DevExpress.XtraNavBar.NavBarItem
        Try
            Dim nbItems As DevExpress.XtraNavBar.NavLinkCollection = gGroup.ItemLinks
            Dim fCached As New dpFolder
            fCached.fName = fFolder.Name
            fCached.sPathName = fFolder.FullName

            Dim objNavBarItem As New DevExpress.XtraNavBar.NavBarItem
            ' The caption drops anything after the last dot, so "Wedding.Final" is shown as
            ' "Wedding".
            objNavBarItem.Caption = System.IO.Path.GetFileNameWithoutExtension(fFolder.FullName)
            objNavBarItem.SmallImageIndex = iIcon
            ' The check is an exact, case-sensitive caption match and runs before anything is
            ' cached, so a duplicate leaves folderCache unchanged.
            If Unique Then
                Dim cLink As DevExpress.XtraNavBar.NavBarItemLink
                For Each cLink In nbItems
                    If cLink.Caption = objNavBarItem.Caption Then
                        Return Nothing 'Exit this case
                    End If
                Next
            End If
            fMain.folderCache.Add(fMain.folderCache.Count, fCached)
            objNavBarItem.Tag = fMain.folderCache.Count - 1
            cBar.Items.Add(objNavBarItem)
            'This does the real work
            gGroup.ItemLinks.Add(objNavBarItem)
            Return objNavBarItem

        Catch ex As Exception
            dpEx(ex, "Creating new Item", False)
        End Try


    End Function

End Module
End Namespace
