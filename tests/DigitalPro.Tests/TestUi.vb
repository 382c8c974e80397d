Namespace DigitalPro
''' <summary>
''' The UI helpers the test files share: bar items clicked the way their links click them, forms
''' the program keeps to itself, modal dialogs reached through Application.OpenForms, Mono's file
''' dialogs answered, and waiting for a condition.
''' </summary>
Friend Module TestUi
    ''' <summary>A control or field the form keeps to itself (WithEvents fields are properties).</summary>
    Friend Function Member(ByVal target As Object, ByVal sName As String) As Object
        Const flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public
        Dim t As Type = target.GetType()
        Do
            Dim p As Reflection.PropertyInfo = t.GetProperty(sName, flags Or Reflection.BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return p.GetValue(target, Nothing)
            Dim f As Reflection.FieldInfo = t.GetField(sName, flags Or Reflection.BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return f.GetValue(target)
            t = t.BaseType
        Loop While t IsNot Nothing
        Throw New MissingMemberException(target.GetType().Name, sName)
    End Function

    ''' <summary>The bar item the owner (main window, light table, viewer ...) holds under that name.</summary>
    Friend Function BarItemOf(ByVal owner As Object, ByVal sName As String) As DevExpress.XtraBars.BarItem
        Return CType(Member(owner, sName), DevExpress.XtraBars.BarItem)
    End Function

    ''' <summary>A main-menu or toolbar item of the main window, found by name in its bar manager.</summary>
    Friend Function MainItem(ByVal sName As String) As DevExpress.XtraBars.BarItem
        Dim mgr As DevExpress.XtraBars.BarManager = CType(Member(fMain, "barMGR"), DevExpress.XtraBars.BarManager)
        For Each item As DevExpress.XtraBars.BarItem In mgr.Items
            If item.Name = sName Then Return item
        Next
        Throw New ArgumentException("No item " & sName)
    End Function

    ''' <summary>A main-window menu item clicked (on the UI thread): the bar item's own click, which raises ItemClick.</summary>
    Friend Sub ClickMenu(ByVal sItem As String)
        BarItemOf(fMain, sItem).PerformClick()
    End Sub

    ''' <summary>Runs an action on the UI thread without waiting, for one that opens a modal dialog.</summary>
    Friend Sub Post(ByVal action As Action)
        TestApp.OnUI(Sub() fMain.BeginInvoke(action))
    End Sub

    ''' <summary>The visible open form of the type, or Nothing (call on the UI thread).</summary>
    Friend Function OpenForm(Of T As Form)() As T
        For Each f As Form In Application.OpenForms
            If TypeOf f Is T AndAlso f.Visible Then Return DirectCast(f, T)
        Next
        Return Nothing
    End Function

    ''' <summary>Shows the folder in the light table and selects all its images, as Edit › Select All does.</summary>
    Friend Sub ShowAndSelectAll(ByVal sFolder As String)
        TestApp.OnUI(Sub() frmMain.pubImages.DisplayFolder(sFolder, True, True, True))
        TestApp.Settle(1500)
        TestApp.OnUI(Sub() ClickMenu("btnEditSelectAll"))
    End Sub

    Friend Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20) As Boolean
        Dim limit As Date = Now.AddSeconds(seconds)
        Do
            If condition() Then Return True
            TestApp.Settle(200)
        Loop While Now < limit
        Return condition()
    End Function

    ''' <summary>Types the file name into Mono's open file dialog (its DialogForm) and presses Open/Save (call on the UI thread).</summary>
    Friend Sub FillFileDialog(ByVal dlg As Form, ByVal sFile As String)
        Dim fd As Object = dlg.GetType().GetField("owner", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(dlg)
        CType(Member(fd, "fileNameComboBox"), ComboBox).Text = sFile
        CType(Member(fd, "openSaveButton"), Button).PerformClick()
    End Sub

    ''' <summary>Every control inside c, depth first.</summary>
    Friend Sub Descendants(ByVal c As Control, ByVal found As List(Of Control))
        For Each k As Control In c.Controls
            found.Add(k)
            Descendants(k, found)
        Next
    End Sub
End Module
End Namespace
