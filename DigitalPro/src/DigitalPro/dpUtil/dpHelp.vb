' Opens the application's compiled HTML help file through the Windows Forms Help class, at a
' keyword, the table of contents or the index. Each shared method picks a HelpNavigator value and
' passes it, with the parent control, to Help.ShowHelp. The path comes from HelpFileName, which
' builds it under the working directory on first use.
Imports System.Windows.Forms


Namespace DigitalPro.dpUtil
Friend Class dpHelp
    Shared m_HelpFile As String

    Shared Sub ShowTopic(ByVal ParentControl As System.Windows.Forms.Control, ByVal sTopic As String)

        ' sTopic is looked up in the help file's keyword index, not opened as a page name.
        Dim Navigator As HelpNavigator = HelpNavigator.KeywordIndex
        Dim Param As String = sTopic
        Help.ShowHelp(ParentControl, HelpFileName, Navigator, Param)

    End Sub

    Shared Sub ShowContents(ByVal ParentControl As System.Windows.Forms.Control)

        Dim Navigator As HelpNavigator = HelpNavigator.TableOfContents
        Help.ShowHelp(ParentControl, HelpFileName, Navigator)

    End Sub

    Shared Sub showIndex(ByVal ParentControl As System.Windows.Forms.Control)

        Dim Navigator As HelpNavigator = HelpNavigator.Index
        Help.ShowHelp(ParentControl, HelpFileName, Navigator)

    End Sub

    Shared Sub showSearch(ByVal ParentControl As System.Windows.Forms.Control)

        ' Note: This does not appear to function for Standard or Professional
        ' Editions of Visual Basic.
        Dim Navigator As HelpNavigator = HelpNavigator.Index

        Help.ShowHelp(ParentControl, HelpFileName, Navigator)

    End Sub

    Private Shared Property HelpFileName() As String
        Get
            ' The path is built once from sWorkingDir and then cached, so later changes to
            ' sWorkingDir are not seen.
            If m_HelpFile Is Nothing Or m_HelpFile = "" Then
                m_HelpFile = System.IO.Path.Combine(DP.dpSettings_Renamed.sWorkingDir, "help\DigitalPro4.chm")
            End If
            Return m_HelpFile
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
End Class
End Namespace
