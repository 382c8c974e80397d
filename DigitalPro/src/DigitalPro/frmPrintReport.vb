' Builds a DevExpress filter criterion on CaptureDate from two optional calendar bounds, each
' enabled by its own checkbox. The constructor runs the designer's InitializeComponent.
Namespace DigitalPro
Partial Friend Class frmPrintReport

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub SetDateRange()
        Dim dateRange As DevExpress.Data.Filtering.GroupOperator
        Dim DateCriteria1 As DevExpress.Data.Filtering.BinaryOperator = Nothing
        Dim DateCriteria2 As DevExpress.Data.Filtering.BinaryOperator = Nothing
        Dim dateOps As DevExpress.Data.Filtering.BinaryOperator()

        ' Each bound applies only when its checkbox is checked. Both comparisons are strict, so a
        ' capture exactly on the chosen value does not match.
        If Me.chkCalendarFrom.Checked Then
            DateCriteria1 = New DevExpress.Data.Filtering.BinaryOperator("CaptureDate", Me.ctlCalendarFrom.Value, DevExpress.Data.Filtering.BinaryOperatorType.Greater)
        End If

        If Me.chkCalendarTo.Checked Then
            DateCriteria2 = New DevExpress.Data.Filtering.BinaryOperator("CaptureDate", Me.ctlCalendarTo.Value, DevExpress.Data.Filtering.BinaryOperatorType.Less)
        End If

        dateOps = Nothing
        Dim opscnt As Integer = 0

        ' Criteria are appended in order, with the from-bound first. ReDim Preserve grows the
        ' array while keeping any entry already stored.
        If Not (DateCriteria1 Is Nothing) Then
            opscnt += 1

            ReDim Preserve dateOps(opscnt)
            dateOps(opscnt - 1) = DateCriteria1

        End If

        If Not (DateCriteria2 Is Nothing) Then
            opscnt += 1

            ReDim Preserve dateOps(opscnt)
            dateOps(opscnt - 1) = DateCriteria2

        End If
        ' The criteria are joined with And, so a row must satisfy every checked bound at once.
        dateRange = New DevExpress.Data.Filtering.GroupOperator(DevExpress.Data.Filtering.GroupOperatorType.And, dateOps)


    End Sub

    Private Sub chkCalendarFrom_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCalendarFrom.CheckedChanged

    End Sub
End Class
End Namespace
