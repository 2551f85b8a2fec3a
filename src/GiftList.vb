' Keeps the list of gift entries, each with a name, image file, two panel numbers, a delay, a
' sound and two default strings, and saves or loads the whole list as UTF-8 XML. Entries live in
' an untyped ArrayList exposed through Items for the serializer, while Item casts one entry back
' to GiftItem and GiftCount reports the size. ShowedCount, HittedCount and each entry's Showed are
' XmlIgnore, so they are run-time counters that start at zero after every load. WriteXml and
' ReadXml follow the settings file's pattern, but the path is always passed in.
Imports System.IO
Imports System.Xml.Serialization

Public Class GiftList

    Private GiftAry As ArrayList
    Public Class GiftItem
        Public Name As String
        Public ImageFile As String
        Public PanelNumber1 As Integer
        Public PanelNumber2 As Integer
        Public Delay As Integer
        <XmlIgnore()> _
        Public Showed As Integer
        Public Sound As String
        Public DefaultString1 As String
        Public DefaultString2 As String
        Public Sub New()
            Name = ""
            ImageFile = ""
            PanelNumber1 = -1
            PanelNumber2 = -1
            Delay = 0
            Showed = 0
            Sound = ""
            DefaultString1 = ""
            DefaultString2 = ""
        End Sub
        Public Sub New(ByVal Name As String, ByVal ImageFile As String, ByVal PanelNumber1 As Integer, ByVal PanelNumber2 As Integer, ByVal Delay As Integer, ByVal Sound As String, ByVal DefaultString1 As String, ByVal DefaultString2 As String)
            Me.Name = Name
            Me.ImageFile = ImageFile
            Me.PanelNumber1 = PanelNumber1
            Me.PanelNumber2 = PanelNumber2
            Me.Delay = Delay
            Showed = 0
            Me.Sound = Sound
            Me.DefaultString1 = DefaultString1
            Me.DefaultString2 = DefaultString2
        End Sub
    End Class

    <XmlIgnore()> Public ShowedCount As Integer
    <XmlIgnore()> Public HittedCount As Integer
    ''' <summary>
    ''' ArrayList holds Object, so XmlArrayItem names GiftItem as the element type, and without it
    ''' serializing fails on GiftItem entries.
    ''' </summary>
    <XmlArrayItem(GetType(GiftItem))> _
    Public Property Items() As ArrayList
        Get
            Return GiftAry
        End Get
        Set(ByVal Value As ArrayList)
            GiftAry = Value
        End Set
    End Property
    <XmlIgnore()> _
    Public ReadOnly Property Item(ByVal index As Integer) As GiftItem
        Get
            ' Throws for an index outside 0 to GiftCount - 1, and the cast fails if something
            ' other than a GiftItem was put into Items.
            Return CType(GiftAry.Item(index), GiftItem)
        End Get
    End Property
    <XmlIgnore()> _
    Public ReadOnly Property GiftCount() As Integer
        Get
            Return GiftAry.Count
        End Get
    End Property

    Public Sub New()
        GiftAry = New ArrayList
        GiftAry.Clear()
        ShowedCount = 0
        HittedCount = 0

    End Sub

    Public Sub AddItem(ByVal Name As String, ByVal ImageFile As String, ByVal PanelNumber1 As Integer, ByVal PanelNumber2 As Integer, ByVal Delay As Integer, ByVal Sound As String, ByVal DefaultString1 As String, ByVal DefaultString2 As String)
        ' Entries keep the order they were added, which is the order Item indexes and the XML
        ' records.
        GiftAry.Add(New GiftItem(Name, ImageFile, PanelNumber1, PanelNumber2, Delay, Sound, DefaultString1, DefaultString2))
    End Sub


    Public Function WriteXml(ByVal FileName As String) As DialogResult
        Dim SW As StreamWriter
        Try
            SW = New StreamWriter(FileName, False, System.Text.Encoding.UTF8)
            Try
                Dim serial As New XmlSerializer(GetType(GiftList))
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

    ''' <summary>
    ''' Like the settings loader, this replaces obj with a new GiftList on success and leaves it
    ''' unchanged on failure. The new list's counters start at 0.
    ''' </summary>
    Public Function ReadXml(ByVal FileName As String, ByRef obj As GiftList) As DialogResult
        Dim SR As StreamReader
        Try
            SR = New StreamReader(FileName)
            Try
                Dim serial As New XmlSerializer(GetType(GiftList))
                obj = CType(serial.Deserialize(SR), GiftList)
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
