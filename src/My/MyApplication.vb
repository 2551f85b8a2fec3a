Namespace My
    Partial Friend Class MyApplication

        ''' <summary>
        ''' A missing file is not an error: the current AppSet and GiftListMain stay in use, and
        ''' shutdown then creates both files.
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            Dim AppPath As String = My.Application.Info.DirectoryPath
            AppSetFile = AppPath & "\IxdaNexSetting.xml"
            If IO.File.Exists(AppSetFile) Then
                AppSet.ReadXml(AppSet)
            End If
            GiftListFile = AppPath & "\~giftlistTemp.glf"
            If IO.File.Exists(GiftListFile) Then
                GiftListMain.ReadXml(GiftListFile, GiftListMain)
            End If
        End Sub

        Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
            ' Both files are written on every shutdown, so changes made during a run persist
            ' without an explicit save.
            AppSet.WriteXml()
            GiftListMain.WriteXml(GiftListFile)
        End Sub
    End Class


End Namespace
