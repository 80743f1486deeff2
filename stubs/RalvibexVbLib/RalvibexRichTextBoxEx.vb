' Stand-in for the maker's general library RalvibexVbLib (cannot be had): a rich text box used
' as a log that appends lines and scrolls to the newest.
Public Class RalvibexRichTextBoxEx
    Inherits RichTextBox

    ''' <summary>
    ''' Offset of the text's top left corner to the visible area.
    ''' </summary>
    Public Property ScrollPos As Point
        Get
            Dim p As Point = Me.GetPositionFromCharIndex(0)
            Return New Point(-p.X, -p.Y)
        End Get
        Set(value As Point)
            Me.SelectionStart = Me.GetCharIndexFromPosition(New Point(value.X - Me.ScrollPos.X, value.Y - Me.ScrollPos.Y))
            Me.ScrollToCaret()
        End Set
    End Property

    ''' <summary>
    ''' Appends sPrefix and sLine as a new line, drops the oldest lines beyond iMaxLines (0 keeps
    ''' all) and scrolls to the end.
    ''' </summary>
    Public Sub AppendLineLimitScroll(ByVal sLine As String, ByVal sPrefix As String, ByVal iMaxLines As Integer)
        If Me.TextLength Then Me.AppendText(vbLf)
        Me.AppendText(sPrefix & sLine)
        If iMaxLines > 0 AndAlso Me.Lines.Length > iMaxLines Then
            Me.Lines = Me.Lines.Skip(Me.Lines.Length - iMaxLines).ToArray
        End If
        Me.SelectionStart = Me.TextLength
        Me.ScrollToCaret()
    End Sub
End Class
