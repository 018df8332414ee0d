''' <summary>
''' The about box: the product's name and version over the lines added with AddText, in order.
''' </summary>
Public Class frmAbout

    Public Sub New(ByVal pOwner As Form)
        InitializeComponent()
        Me.Icon = pOwner.Icon
        Me.Text = $"About {Application.ProductName}"
        Me.lblProduct.Text = $"{Application.ProductName} V{Application.ProductVersion}"
    End Sub

    Public Sub AddText(ByVal pText As String)
        Me.txtInformation.AppendText(pText & vbCrLf)
    End Sub

End Class
