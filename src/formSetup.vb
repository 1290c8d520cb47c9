''' <summary>
''' A settings dialog that lends its serial-port and NTP-server combo boxes and its screen position
''' to the caller, and reports through pChanged how it was closed. OK adds a typed server name that
''' is not yet listed, sets the flag and closes; Cancel clears the flag and closes. Read pChanged
''' after the form has closed.
''' </summary>
Public Class formSetup

    ''' <summary>
    ''' Only the two button handlers change this flag, so closing the form any other way keeps its
    ''' earlier value.
    ''' </summary>
    Private flgChanged As Boolean = False

    Public Property pSerialport As ComboBox
        Get
            Return Me.cmbboxSerialport
        End Get
        Set(value As ComboBox)
            Me.cmbboxSerialport = value
        End Set
    End Property

    Public Property pNTPServerList() As ComboBox
        Get
            Return Me.cmbboxNTPServerList
        End Get
        Set(value As ComboBox)
            Me.cmbboxNTPServerList = value
        End Set
    End Property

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

    Public ReadOnly Property pChanged() As Boolean
        Get
            Return flgChanged
        End Get
    End Property

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' NTPサーバーが今まで未登録ならリストに追加
        Dim idx As Integer = cmbboxNTPServerList.FindStringExact(cmbboxNTPServerList.Text)
        If (idx = -1) Then
            cmbboxNTPServerList.Items.Add(cmbboxNTPServerList.Text)
        End If
        flgChanged = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        flgChanged = False
        Me.Close()
    End Sub

End Class
