' Tracks the players: their names and colors, whose turn it is, and the item indexes each has
' taken. SetItemIndex records an index for the current player and NextPlayer passes the turn on.
' GetWinner ranks players by how many indexes they hold, and ResetGetItem clears them for a new
' round. Only names and colors are saved, so the turn and taken items reset on load.
Imports System.Xml.Serialization
Public Class PlayerClass

    Public Member() As MemberClass
    <XmlIgnore()> Public SelectIndex As Integer

    Public Sub New()
        ReDim Member(0 To 1)
        Member(0) = New MemberClass("Payer1", Color.Red)
        Member(1) = New MemberClass("Payer2", Color.Aqua)
        SelectIndex = 0
    End Sub
    ''' <summary>
    ''' A count of 0 gives an empty Member, after which NowPlayer throws.
    ''' </summary>
    Public Sub New(ByVal count As Integer)
        ReDim Member(0 To count - 1)
        ' A count of 3 gives Payer1 to Payer3, all white.
        For i As Integer = 1 To count
            Member(i - 1) = New MemberClass()
            Member(i - 1).Name = "Payer" & i
        Next
        SelectIndex = 0
    End Sub

    Public Sub New(ByVal count As Integer, ByVal name() As String, ByVal color() As Color)
        ReDim Member(0 To count - 1)
        For i As Integer = 0 To count - 1
            Member(i) = New MemberClass(name(i), color(i))
        Next
        SelectIndex = 0
    End Sub

    Public Sub NextPlayer()
        ' Wraps to the first player, so with two members the turn goes 0, 1, 0.
        If SelectIndex = Member.Length - 1 Then
            SelectIndex = 0
        Else
            SelectIndex += 1
        End If
    End Sub

    Public ReadOnly Property NowPlayer() As MemberClass
        Get
            Return (Member(SelectIndex))
        End Get
    End Property

    Public Sub SetItemIndex(ByVal index As Integer)
        With Member(SelectIndex)
            ' Adds one slot at the end. GetIndex starts as {0}, so SetItemIndex(7) gives {0, 7}.
            ReDim Preserve .GetIndex(0 To .GetIndex.Length)
            .GetIndex(UBound(.GetIndex)) = index
        End With
    End Sub

    Public Sub ResetGetItem()
        For Each TempMember As MemberClass In Member
            ' Goes back to the {0} that the constructors create.
            ReDim TempMember.GetIndex(0)
        Next
    End Sub

    Public Function GetWinner() As String()
        Dim ret(0) As String
        Dim big As Integer = 0
        For Each tempMember As MemberClass In Member
            ' The length includes the initial 0, so it is one more than the items taken. Ties are
            ' all kept, so lengths 3, 3, 2 return the first two names.
            If tempMember.GetIndex.Length > big Then
                ReDim ret(0)
                ret(0) = tempMember.Name
                big = tempMember.GetIndex.Length
            ElseIf tempMember.GetIndex.Length = big Then
                ReDim Preserve ret(0 To ret.Length)
                ret(UBound(ret)) = tempMember.Name
            End If
        Next
        Return (ret)
    End Function

    Public Class MemberClass
        Public Name As String
        Private pColor As Color
        <XmlIgnore()> Public Property Color() As Color
            Get
                Return (pColor)
            End Get
            Set(ByVal Value As Color)
                pColor = Value
            End Set
        End Property
        <XmlElement("Color")> Public Property ColorHtml() As String
            Get
                ' Six hex digits of red, green and blue after 0x, and alpha is not saved.
                Return (String.Format("0x{0:X2}{1:X2}{2:X2}", pColor.R, pColor.G, pColor.B))
            End Get
            Set(ByVal Value As String)
                pColor = ColorTranslator.FromHtml(Value)
            End Set
        End Property
        <XmlIgnore()> Public GetIndex() As Integer
        Public Sub New()
            Name = ""
            Color = Drawing.Color.White
            ReDim GetIndex(0)
            GetIndex(0) = 0
        End Sub

        Public Sub New(ByVal name As String, ByVal color As Color)
            Me.Name = name
            Me.Color = color
            ReDim GetIndex(0)
            GetIndex(0) = 0
        End Sub
    End Class
End Class
