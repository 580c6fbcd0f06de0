''' <summary>
''' Modal dialog collecting a file name and an EMP or MAT choice: FxIni fills its controls and
''' blocks in ShowDialog, then the caller reads nomfic and tdi, which the button handlers set.
''' </summary>
Public Class SigXls_Grv

    Private fic As String
    Private tip As String

    Public Property nomfic() As String
        Get
            Return fic
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property tdi() As String
        Get
            Return tip
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Sub FxIni(ByRef ide, ByRef nfi)
        lb_nomFic.Text = ide
        tb_nomFic.Text = nfi

        ShowDialog()
    End Sub
    Private Sub cmFim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmFim.Click
        ' Empty values signal a cancelled dialog.
        fic = ""
        tip = ""
        Close()
    End Sub

    Private Sub cmConf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmConf.Click
        fic = tb_nomFic.Text
        ' Anything but rbEmp checked yields MAT.
        If rbEmp.Checked Then
            tip = "EMP"
        Else
            tip = "MAT"
        End If

        Close()
    End Sub
End Class
