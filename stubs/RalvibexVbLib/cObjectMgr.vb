' Stand-in for the maker's general library RalvibexVbLib (cannot be had): object lifetime helpers.
Public Module cObjectMgr
    ''' <summary>
    ''' Called by each new object; the stand-in keeps no register.
    ''' </summary>
    Public Sub ObjNew(ByVal obj As Object)
    End Sub

    ''' <summary>
    ''' True if the object was already disposed; otherwise marks it disposed and returns False.
    ''' </summary>
    Public Function ObjDisposed(ByVal obj As Object, ByRef bDisposed As Boolean) As Boolean
        If bDisposed Then Return True
        bDisposed = True
        Return False
    End Function

    ''' <summary>
    ''' Disposes the object, if any, and sets the reference to Nothing.
    ''' </summary>
    Public Sub DisposeObj(Of T As Class)(ByRef obj As T)
        Dim oDisp As IDisposable = TryCast(obj, IDisposable)
        obj = Nothing
        If oDisp IsNot Nothing Then oDisp.Dispose()
    End Sub
End Module
