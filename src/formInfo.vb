''' <summary>
''' Shows the application's product name and version when loaded, closes when OK is clicked, and
''' exposes its screen position through pLocateX and pLocateY, which read and write Left and Top
''' directly.
''' </summary>
Public Class formInfo

    Public Property pLocateX() As Integer
        Get
            Return Me.Left
        End Get
        Set(value As Integer)
            Me.Left = value
        End Set
    End Property

    Public Property pLocateY() As Integer
        Get
            Return Me.Top
        End Get
        Set(value As Integer)
            Me.Top = value
        End Set
    End Property

    Private Sub formInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '製品名とバージョンを表示
        lblProductName.Text = Application.ProductName
        lblVersion.Text = "Ver." & Application.ProductVersion
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
