Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.DraviTro.My.Forms.DraviTro
        End Sub

    End Class

End Namespace
