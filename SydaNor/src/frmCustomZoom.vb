''' <summary>
''' Dialog for choosing a zoom percentage either as typed text or with a vertical scroll bar, and
''' the two are kept in step. The bar is inverted: its value is Maximum + Minimum - percent, so
''' moving the thumb up raises the percent. OK accepts only integer text and sets fSave, and the
''' caller reads fSave and Percent after ShowDialog returns.
''' </summary>
Public Class frmCustomZoom

    Property Percent As Integer
        Get
            ' Text is converted to Integer implicitly, which fails on non-numeric text.
            ' btnOk_Click guarantees numeric text only on the OK path.
            Return txtPercent.Text
        End Get
        Set(nVal As Integer)
            txtPercent.Text = nVal
            ' For example, with Minimum 10 and Maximum 500, a percent of 100 puts the thumb at
            ' value 410.
            vsbPercent.Value = vsbPercent.Maximum + vsbPercent.Minimum - nVal
        End Set
    End Property
    Public fSave As Boolean = False
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' OK takes only a whole number; other text leaves the dialog open.
        If Not Integer.TryParse(txtPercent.Text, Nothing) Then Exit Sub
        fSave = True
        ' A DialogResult ends ShowDialog without disposing the form, so fSave and Percent stay
        ' readable afterwards.
        Me.DialogResult = DialogResult.OK
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        fSave = False
        Me.DialogResult = DialogResult.Cancel
    End Sub


    Private Sub vsbPercent_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vsbPercent.Scroll
        ' Writing Text raises txtPercent_TextChanged, which sets the bar back to the same value,
        ' so the update does not loop.
        txtPercent.Text = vsbPercent.Maximum + vsbPercent.Minimum - e.NewValue
    End Sub

    Private Sub txtPercent_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPercent.TextChanged
        Dim nVal As Integer
        ' Setting Value outside Minimum..Maximum would throw, so typed numbers out of range, or
        ' non-numbers, leave the bar where it is.
        If Integer.TryParse(txtPercent.Text, nVal) AndAlso nVal >= vsbPercent.Minimum AndAlso nVal <= vsbPercent.Maximum Then
            vsbPercent.Value = vsbPercent.Maximum + vsbPercent.Minimum - nVal
        End If
    End Sub

    Private Sub frmCustomZoom_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = New Icon(Application.StartupPath + "\def_program.ico")

    End Sub
End Class
