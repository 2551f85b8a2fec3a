' Holds the display, sound, wait and window settings and the player roster, and saves or loads
' them as one UTF-8 XML file through XmlSerializer. Font and Color values are kept in private
' fields and reached two ways: an XmlIgnore property of the real type for code, and properties of
' plain types that the serializer writes. Deserializing runs the parameterless constructor first,
' so elements absent from the file keep its defaults. ReadXml hands back a new instance through
' its ByRef argument instead of filling Me.
Imports System.Xml.Serialization
Imports System.IO
Public Class AppSettings

    Public RowCount, ColumnCount As Integer
    Private gnFont As Font
    Public OneLineLength As Integer
    Private gnfColor, mbColor, pbColor, pbColorMouseHover As Color
    Public Effect, Wait As Boolean
    Public WaitIndex As Integer
    Public WaitRandomList As Boolean
    Public WaitRandomFolder As Boolean
    Public Sound As Boolean 'ちりんちりん
    Public SoundStyle As Integer
    Public OpenSound As String
    Public RightSound As String
    Public InccorectSound As String
    Public WaitSound As String
    Public WaitTime As Integer
    'ウィンドウ状態保存
    Public MainSize As Size
    Public MainLocation As Point
    Public OptionSize As Size
    Public ImageFolder As String
    'プレイヤー一覧
    Public Players As PlayerClass

    ''' <summary>
    ''' The values of a first start, with no settings file. XmlSerializer calls this too, so the
    ''' values in a file still win.
    ''' </summary>
    Public Sub New()
        RowCount = 4
        ColumnCount = 5
        ' The name, size and style getters read gnFont directly, and setting it here keeps them
        ' working on both new and loaded objects.
        gnFont = New Font("MS UI Gothic", 9)
        gnfColor = Color.White
        mbColor = Color.Navy
        pbColor = Color.LightSkyBlue
        pbColorMouseHover = Color.Gold
        OneLineLength = 10
        Effect = True
        Wait = True
        WaitIndex = 0
        Sound = True
        SoundStyle = 0
        OpenSound = ""
        RightSound = ""
        InccorectSound = ""
        WaitSound = ""
        WaitTime = 3000
        MainSize = New Size(669, 459)
        MainLocation = New Point(100, 100)
        OptionSize = New Size(842, 466)
        ImageFolder = ""
        Players = New PlayerClass
    End Sub

    <XmlIgnore()> Public Property GiftNameFont() As Font
        Get
            Return (gnFont)
        End Get
        Set(ByVal Value As Font)
            gnFont = Value
        End Set
    End Property
    ''' <summary>
    ''' Font is immutable, so each of these setters rebuilds it from the current one. The Name and
    ''' Size setters keep only name and size and drop the style, so Style must be set after them.
    ''' Name, then Size 12, then Bold gives a bold 12 point font, but Bold before Size 12 ends up
    ''' regular.
    ''' </summary>
    Public Property GiftNameFontName() As String
        Get
            Return (gnFont.Name)
        End Get
        Set(ByVal Value As String)
            If gnFont IsNot Nothing Then
                gnFont = New Font(Value, gnFont.Size)
            Else
                gnFont = New Font(Value, 9)
            End If
        End Set
    End Property
    Public Property GiftNameFontSize() As Single
        Get
            Return (gnFont.Size)
        End Get
        Set(ByVal Value As Single)
            If gnFont IsNot Nothing Then
                gnFont = New Font(gnFont.Name, Value)
            Else
                gnFont = New Font("MS UI Gothic", Value)
            End If
        End Set
    End Property
    Public Property GiftNameFontStyle() As FontStyle
        Get
            Return (gnFont.Style)
        End Get
        Set(ByVal Value As FontStyle)
            If gnFont IsNot Nothing Then
                gnFont = New Font(gnFont.Name, gnFont.Size, Value)
            Else
                gnFont = New Font("MS UI Gothic", 9, Value)
            End If
        End Set
    End Property

    <XmlIgnore()> Public Property GiftNameFontColor() As Color
        Get
            Return (gnfColor)
        End Get
        Set(ByVal Value As Color)
            gnfColor = Value
        End Set
    End Property
    ''' <summary>
    ''' Color is written as its ARGB Integer under the Color property's element name, and White
    ''' becomes -1, with all bits set.
    ''' </summary>
    <XmlElement("GiftNameFontColor")> Public Property GiftNameFontColorARGB() As Integer
        Get
            Return (gnfColor.ToArgb)
        End Get
        Set(ByVal Value As Integer)
            ' FromArgb yields an unnamed color, so after a load, = against a named color such as
            ' Color.White is False even when the ARGB matches.
            gnfColor = Color.FromArgb(Value)
        End Set
    End Property
    <XmlIgnore()> Public Property MainBackColor() As Color
        Get
            Return (mbColor)
        End Get
        Set(ByVal Value As Color)
            mbColor = Value
        End Set
    End Property
    <XmlElement("MainBackColor")> Public Property MainBackColorARGB() As Integer
        Get
            Return (mbColor.ToArgb)
        End Get
        Set(ByVal Value As Integer)
            mbColor = Color.FromArgb(Value)
        End Set
    End Property

    <XmlIgnore()> Public Property PanelColor() As Color
        Get
            Return (pbColor)
        End Get
        Set(ByVal Value As Color)
            pbColor = Value
        End Set
    End Property
    <XmlElement("PanelColor")> Public Property PanelColorARGB() As Integer
        Get
            Return (pbColor.ToArgb)
        End Get
        Set(ByVal Value As Integer)
            pbColor = Color.FromArgb(Value)
        End Set
    End Property
    <XmlIgnore()> Public Property PanelMouseHoverColor() As Color
        Get
            Return (pbColorMouseHover)
        End Get
        Set(ByVal Value As Color)
            pbColorMouseHover = Value
        End Set
    End Property
    <XmlElement("PanelMouseHoverColor")> Public Property PanelMouseHoverColorARGB() As Integer
        Get
            Return (pbColorMouseHover.ToArgb)
        End Get
        Set(ByVal Value As Integer)
            pbColorMouseHover = Color.FromArgb(Value)
        End Set
    End Property

    Public Function WriteXml() As DialogResult
        ' Uses AppSetFile, which startup sets next to the executable.
        Return (WriteXml(AppSetFile))
    End Function

    ''' <summary>
    ''' Returns OK, or Abort after showing an error box, so callers test the result instead of
    ''' catching. The outer Catch covers opening the file and the inner one covers serializing.
    ''' </summary>
    Public Function WriteXml(ByVal FileName As String) As DialogResult
        Dim SW As StreamWriter
        Try
            ' False overwrites an existing file, which is emptied on open, before serialization
            ' has succeeded.
            SW = New StreamWriter(FileName, False, System.Text.Encoding.UTF8)
            Try
                Dim serial As New XmlSerializer(GetType(AppSettings))
                serial.Serialize(SW, Me)
                Return (DialogResult.OK)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "えらー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return DialogResult.Abort
            Finally
                SW.Close()
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message, "構成設定ファイル 出力エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return DialogResult.Abort
        End Try
    End Function

    Public Function ReadXml(ByRef obj As AppSettings) As DialogResult
        Return (ReadXml(AppSetFile, obj))
    End Function

    ''' <summary>
    ''' On success obj is set to a new object and the instance called on is untouched, while on
    ''' failure obj keeps its old reference. Startup calls AppSet.ReadXml(AppSet) so the result
    ''' replaces AppSet.
    ''' </summary>
    Public Function ReadXml(ByVal FileName As String, ByRef obj As AppSettings) As DialogResult
        Dim SR As StreamReader
        Try
            ' A missing or unopenable file reaches the outer Catch, whose message adds the path
            ' and a note that another process may be using it.
            SR = New StreamReader(FileName)
            Try
                Dim serial As New XmlSerializer(GetType(AppSettings))
                ' Malformed XML or a wrong root element lands in the inner Catch.
                obj = CType(serial.Deserialize(SR), AppSettings)
                Return (DialogResult.OK)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "えらー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return DialogResult.Abort
            Finally
                SR.Close()
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbNewLine & vbNewLine & FileName & vbNewLine & "を他のプロセスが使用している可能性があります。", "構成設定ファイル 読込エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return DialogResult.Abort
        End Try
    End Function

End Class
