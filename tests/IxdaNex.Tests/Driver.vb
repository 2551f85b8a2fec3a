Imports System.Reflection

''' <summary>
''' Drives the program as a user does: the module's globals, the default frmMain with its
''' frmOption, and the modal dialogs, which a timer answers from inside their modal loop so that
''' no test waits on one.
''' </summary>
Module Driver

    ''' <summary>The program's folder (My.Application.Info.DirectoryPath), where it keeps its files.</summary>
    Public ReadOnly AppDir As String = IxdaNex.My.MyProject.Application.Info.DirectoryPath

    ''' <summary>Where the sound stand-in (stubs/asound.conf) writes what is played.</summary>
    Private ReadOnly SoundTap As String = TapSounds(IO.Path.Combine(AppDir, "sound-tap.raw"))

    Private Function TapSounds(file As String) As String
        Environment.SetEnvironmentVariable("IXDANEX_SOUND_TAP", file)
        Return file
    End Function

    ''' <summary>A gift list whose gifts are named after colours, each with a picture of its colour.</summary>
    Public Function Prizes(ParamArray names() As String) As GiftList
        Dim list As New GiftList
        For Each name As String In names
            list.AddItem(name, Picture(name, AppDir), 0, 0, 0, "", "", "")
        Next
        Return list
    End Function

    Public Function Picture(colour As String, folder As String) As String
        Dim file As String = IO.Path.Combine(folder, colour & ".png")
        Using b As New Bitmap(40, 30)
            Using g As Graphics = Graphics.FromImage(b)
                g.Clear(Color.FromName(colour))
            End Using
            b.Save(file, Imaging.ImageFormat.Png)
        End Using
        Return file
    End Function

    ''' <summary>
    ''' Shows the board for list with fresh settings: no wait, no zoom and no sound unless setup
    ''' turns them on.
    ''' </summary>
    Public Function ShowBoard(list As GiftList, Optional setup As Action(Of AppSettings) = Nothing) As frmMain
        ' Mono's file dialogs open the desktop folder when the one they remember is gone; a machine
        ' without one would show an error box first.
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", AppDir)
        AppSet = New AppSettings
        AppSet.Wait = False
        AppSet.Effect = False
        AppSet.Sound = False
        If setup IsNot Nothing Then setup(AppSet)
        GiftListMain = list
        AppSetFile = IO.Path.Combine(AppDir, "IxdaNexSetting.xml")
        GiftListFile = IO.Path.Combine(AppDir, "~giftlistTemp.glf")
        Dim main As frmMain = IxdaNex.My.MyProject.Forms.frmMain
        StartGuard()
        main.Show()
        Application.DoEvents()
        Return main
    End Function

    Private Guard As Timer
    Private ReadOnly Waiting As New List(Of Timer)
    Private ReadOnly Unanswered As New List(Of String)

    ''' <summary>
    ''' Closes a dialog that nothing in the test answers once it has been open for a few seconds, so
    ''' the run goes on; CloseAll then fails the test with its text.
    ''' </summary>
    Public Sub StartGuard()
        If Guard IsNot Nothing Then Return
        Dim lastSeen As Form() = {}
        Guard = New Timer With {.Interval = 4000}
        AddHandler Guard.Tick, Sub()
                                   Dim open As Form() = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal AndAlso f.Visible).ToArray()
                                   For Each dialog As Form In open.Where(Function(f) lastSeen.Contains(f))
                                       Unanswered.Add(MessageText(dialog))
                                       dialog.DialogResult = DialogResult.Cancel
                                   Next
                                   lastSeen = open
                               End Sub
        Guard.Start()
    End Sub

    ''' <summary>Closes every open form, so the next test starts from a new frmMain.</summary>
    Public Sub CloseAll()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            f.Dispose()
        Next
        Application.DoEvents()
        If Guard IsNot Nothing Then Guard.Dispose()
        Guard = Nothing
        For Each t As Timer In Waiting
            t.Dispose()
        Next
        Waiting.Clear()
        Dim texts As String = String.Join(" / ", Unanswered)
        Unanswered.Clear()
        If texts <> "" Then Throw New InvalidOperationException("A dialog was left unanswered: " & texts)
    End Sub

    ''' <summary>Panel number (1-based) of the board.</summary>
    Public Function Panel(main As frmMain, number As Integer) As Button
        Return CType(main.pnlMain.Controls("btnPanel" & (number - 1).ToString), Button)
    End Function

    Public Function Panels(main As frmMain) As Button()
        Return main.pnlMain.Controls.OfType(Of Button).OrderBy(Function(b) CInt(b.Name.Substring(8))).ToArray()
    End Function

    ''' <summary>Raises a control's event as the user's action would, through its protected On... method.</summary>
    Public Sub Raise(target As Control, onEvent As String, args As EventArgs)
        target.GetType().GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing,
                                   {args.GetType()}, Nothing).Invoke(target, {args})
    End Sub

    Public Sub Key(target As Control, k As Keys)
        Raise(target, "OnPreviewKeyDown", New PreviewKeyDownEventArgs(k))
    End Sub

    ''' <summary>Reads a private field of the program's forms, for what a user sees only on screen.</summary>
    Public Function Field(target As Object, name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    ''' <summary>Runs answer on the next modal dialog to open, from a timer inside its modal loop.</summary>
    Public Sub OnNextDialog(answer As Action(Of Form))
        Dim before As Form() = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToArray()
        Dim seen As Integer = 0
        Dim t As New Timer With {.Interval = 50}
        Waiting.Add(t)
        AddHandler t.Tick, Sub()
                               Dim dialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(
                                   Function(f) f.Modal AndAlso f.Visible AndAlso Not before.Contains(f))
                               If dialog Is Nothing Then Return
                               ' A file dialog fills its view after it shows, so it is given a moment.
                               seen += 1
                               If seen < 5 Then Return
                               t.Stop()
                               Waiting.Remove(t)
                               t.Dispose()
                               answer(dialog)
                           End Sub
        t.Start()
    End Sub

    ''' <summary>Answers the next dialogs in turn, each with the button of the given text; returns their messages.</summary>
    Public Function AnswerDialogs(ParamArray buttons() As String) As List(Of String)
        Dim messages As New List(Of String)
        Dim answerNext As Action(Of Integer) = Nothing
        answerNext = Sub(i)
                         If i >= buttons.Length Then Return
                         OnNextDialog(Sub(dialog)
                                          messages.Add(MessageText(dialog))
                                          answerNext(i + 1)
                                          Press(dialog, buttons(i))
                                      End Sub)
                     End Sub
        answerNext(0)
        Return messages
    End Function

    ''' <summary>The text of Mono's message box, which it paints itself rather than in a label.</summary>
    Public Function MessageText(box As Form) As String
        Dim f As FieldInfo = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(f Is Nothing, box.Text, CStr(f.GetValue(box)))
    End Function

    Public Sub Press(dialog As Form, text As String)
        AllControls(dialog).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Sub

    ''' <summary>Types path into a file dialog's file name box and presses its Open or Save button.</summary>
    Public Sub ChooseFile(dialog As Form, path As String)
        AllControls(dialog).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
        Press(dialog, If(dialog.Text.StartsWith("Save"), "Save", "Open"))
    End Sub

    Public Function AllControls(parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>Pumps messages for ms milliseconds.</summary>
    Public Sub Pump(ms As Integer)
        Dim until As Integer = Environment.TickCount + ms
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Environment.TickCount < until
    End Sub

    Private ReadOnly Tones As New List(Of String)

    ''' <summary>
    ''' A mono 16-bit 8 kHz WAV file in the program's sound folder, ms long: a square wave of a level of
    ''' its own, so that the tap tells the sounds apart, then two seconds of silence, which covers what
    ''' the tap holds back until the device closes.
    ''' </summary>
    Public Function Wave(name As String, ms As Integer) As String
        If Not Tones.Contains(name) Then Tones.Add(name)
        Dim level As Short = CShort(1000 * (Tones.IndexOf(name) + 1))
        Dim folder As String = IO.Path.Combine(AppDir, "sound")
        IO.Directory.CreateDirectory(folder)
        Dim file As String = IO.Path.Combine(folder, name)
        Dim samples As Integer = 8 * ms + 16000
        Using w As New IO.BinaryWriter(IO.File.Create(file))
            w.Write("RIFF".ToCharArray()) : w.Write(36 + samples * 2) : w.Write("WAVEfmt ".ToCharArray())
            w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(8000) : w.Write(16000)
            w.Write(CShort(2)) : w.Write(CShort(16)) : w.Write("data".ToCharArray()) : w.Write(samples * 2)
            For i As Integer = 0 To samples - 1
                w.Write(If(i >= samples - 16000, 0S, If(i Mod 2 = 0, level, -level)))
            Next
        End Using
        Return file
    End Function

    ''' <summary>The sounds that act sent to the sound device, in the order they were played.</summary>
    Public Function Heard(act As Action) As String()
        WaitSound()
        Pump(200)
        Dim before As Long = Played()
        act()
        Dim last As Long = -1
        Do Until Played() = last
            last = Played()
            WaitSound()
            Pump(300)
        Loop
        Dim sounds As New List(Of String)
        If last = before Then Return sounds.ToArray()
        Using tap As New IO.FileStream(SoundTap, IO.FileMode.Open, IO.FileAccess.Read)
            tap.Seek(before, IO.SeekOrigin.Begin)
            Dim reader As New IO.BinaryReader(tap)
            For i As Long = before To last - 2 Step 2
                Dim level As Integer = Math.Abs(CInt(reader.ReadInt16()))
                If level = 0 Then Continue For
                Dim name As String = Tones(level \ 1000 - 1)
                If sounds.Count = 0 OrElse sounds.Last() <> name Then sounds.Add(name)
            Next
        End Using
        Return sounds.ToArray()
    End Function

    Private Function Played() As Long
        Return If(IO.File.Exists(SoundTap), New IO.FileInfo(SoundTap).Length, 0)
    End Function

End Module
