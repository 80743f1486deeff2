' Stand-in for the maker's general library RalvibexVbLib (cannot be had): a combo box whose items
' read "codepage: name"; Encoding is the selected item's encoding, code page 0 the default one.
Imports System.Text

Public Class ctlEncodingSelector
    Inherits ComboBox

    Public ReadOnly Property Encoding As Encoding
        Get
            Dim iCodePage As Integer = CInt(Val(Split(Me.Text, ":")(0)))
            Try
                If iCodePage <> 0 Then Return Encoding.GetEncoding(iCodePage)
            Catch ex As Exception
            End Try
            Return Encoding.Default
        End Get
    End Property

    ''' <summary>
    ''' Selects the item of the code page given by number ("65001") or by name ("utf-8").
    ''' </summary>
    Public Function SelectEncodingByName(ByVal sName As String) As Boolean
        Dim iCodePage As Integer
        If Not Integer.TryParse(Trim(sName), iCodePage) Then
            Try
                iCodePage = Encoding.GetEncoding(Trim(sName)).CodePage
            Catch ex As Exception
                Return False
            End Try
        End If
        For i As Integer = 0 To Me.Items.Count - 1
            If CInt(Val(Split(CStr(Me.Items(i)), ":")(0))) = iCodePage Then
                Me.SelectedIndex = i
                Return True
            End If
        Next
        Return False
    End Function
End Class
