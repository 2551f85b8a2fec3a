Namespace My
    Partial Friend Class MyApplication

        ''' <summary>
        ''' The object used in place of a file that failed to load, so shutdown leaves that file as it
        ''' was while the object is still in use.
        ''' </summary>
        Private UnreadAppSet As IxdaNex.AppSettings
        Private UnreadGiftList As IxdaNex.GiftList

        ''' <summary>
        ''' A missing file is not an error: the current AppSet and GiftListMain stay in use, and
        ''' shutdown then creates both files.
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            Dim AppPath As String = My.Application.Info.DirectoryPath
            AppSetFile = AppPath & "\IxdaNexSetting.xml"
            If IO.File.Exists(AppSetFile) Then
                If AppSet.ReadXml(AppSet) <> DialogResult.OK Then UnreadAppSet = AppSet
            End If
            GiftListFile = AppPath & "\~giftlistTemp.glf"
            If IO.File.Exists(GiftListFile) Then
                If GiftListMain.ReadXml(GiftListFile, GiftListMain) <> DialogResult.OK Then UnreadGiftList = GiftListMain
            End If
        End Sub

        Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
            ' Both files are written on every shutdown, so changes made during a run persist
            ' without an explicit save. A file that failed to load is not written over with the
            ' object used in its place; options OK replaces GiftListMain, and that list is written.
            If AppSet IsNot UnreadAppSet Then AppSet.WriteXml()
            If GiftListMain IsNot UnreadGiftList Then GiftListMain.WriteXml(GiftListFile)
        End Sub
    End Class


End Namespace
