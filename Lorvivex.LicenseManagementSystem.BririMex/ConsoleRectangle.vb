' Builds a double-line box-drawing frame as a string and can write it to the console in a chosen
' colour. CreateRectangle does the building and also moves the cursor to Location, so both Draw
' and GetString reposition the cursor.
Imports System.Drawing

Public Class ConsoleRectangle
    Private _Location As Point
    Private _Width As Int32
    Private _Height As Int32
    Public BorderColor As ConsoleColor

    Public Property Location() As Point
        Get
            Return Me._Location
        End Get
        Set(ByVal value As Point)
            Me._Location = value
        End Set
    End Property

    Public Property Width() As Int32
        Get
            Return Me._Width
        End Get
        Set(ByVal value As Int32)
            Me._Width = value
        End Set
    End Property

    Public Property Height() As Int32
        Get
            Return Me._Height
        End Get
        Set(ByVal value As Int32)
            Me._Height = value
        End Set
    End Property

    Public Sub New( _
            ByVal width As Int32, _
            ByVal height As Int32, _
            ByVal location As Point, _
            ByVal borderColor As ConsoleColor _
            )
        Me.Width = width
        Me.Height = height
        Me.Location = location
        Me.BorderColor = borderColor
    End Sub

    Public Sub Draw()
        Console.ForegroundColor = Me.BorderColor
        Dim rectangle As String = CreateRectangle()
        Console.Write(rectangle)
        Console.ResetColor()
    End Sub

    Public Function GetString() As String
        Return CreateRectangle()
    End Function

    Private Function CreateRectangle() As String
        Console.CursorTop = Me.Location.Y
        Console.CursorLeft = Me.Location.X

        Dim s As New System.Text.StringBuilder(" ╔")

        Dim spaces = ""
        Dim indent = ""

        ' Each 0 To N loop runs N+1 times. Width 50 gives 51 bars and 51 interior spaces, and
        ' Height 2 gives 3 body rows, so the box spans Height+3 console lines.
        For i As Int32 = 0 To Me.Width
            spaces &= " "
            s.Append("═")
        Next

        ' The first line is written from column X after a leading space, which puts the corner at
        ' X+1. Later lines start at column 0, so X+1 spaces of indent align their borders with it;
        ' X=3 puts every left edge at column 4.
        For i As Int32 = 0 To Me.Location.X
            indent &= " "
        Next

        s.Append("╗" & Environment.NewLine)

        For i As Int32 = 0 To Me.Height
            s.Append(indent & "║" & spaces & "║" & Environment.NewLine)
        Next

        s.Append(indent & "╚")

        For i As Int32 = 0 To Me.Width
            s.Append("═")
        Next

        s.Append("╝" & Environment.NewLine)

        Return s.ToString
    End Function
End Class
