''' <summary>
''' Dialog for the screen-saver options. The caller sets ProductIcon, Product and Version before
''' showing it, and Load puts them into the icon and the product label. The other properties read
''' and write the controls directly, so values set before ShowDialog appear in the controls and
''' edits are read back after it closes.
''' </summary>
Public Class frmOptions
    Public Property ProductIcon As Icon
    Public Property Product As String
    Public Property Version As String
    Public Property Subscription As Boolean

    Public Property Presentation As String
        Get
            Return txtPresentation.Text
        End Get
        Set(value As String)
            txtPresentation.Text = value
        End Set
    End Property

    Public Property EndOnKeyboard As Boolean
        Get
            Return chkEndOnKeyboard.Checked
        End Get
        Set(value As Boolean)
            chkEndOnKeyboard.Checked = value
        End Set
    End Property

    Public Property EndOnMouse As Boolean
        Get
            Return chkEndOnMouse.Checked
        End Get
        Set(value As Boolean)
            chkEndOnMouse.Checked = value
        End Set
    End Property

    Public Property StartMode As MessagePoint.enumStartMode
        Get
            ' An unselected combo gives -1, which is not a defined mode. The setter throws
            ' ArgumentOutOfRangeException for a value past the last item.
            Return CType(cboStartMode.SelectedIndex, MessagePoint.enumStartMode)
        End Get
        Set(value As MessagePoint.enumStartMode)
            cboStartMode.SelectedIndex = value
        End Set
    End Property

    Private Sub frmOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Icon = ProductIcon
        lblProduct.Text = $"{Product} {Version}"
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        dlgOpen.FileName = txtPresentation.Text
        If dlgOpen.ShowDialog(Me) = DialogResult.OK Then txtPresentation.Text = dlgOpen.FileName
    End Sub
End Class
