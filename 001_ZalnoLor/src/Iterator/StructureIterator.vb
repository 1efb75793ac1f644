' Walks the direct children of a ProductStructureTypeLib Product, and serves as both the sequence
' and its single-use enumerator. MoveNext advances a 1-based index into Products, and Current
' exposes the item found. GetEnumerator hands out this same instance, but only once.
Imports ProductStructureTypeLib
Namespace Iterator
Public class StructureIterator 
    Implements IEnumerable(Of Product) , IEnumerator(Of Product)
	
    Private m_Item As Product		
    Private m_Current As Product
    Private iFirstTime as Integer= 0

    Private m_iCurrent = 0

    Public Sub New(ByRef Item As Product)
        m_Item = Item
        m_iCurrent = 0
    End Sub
	
    Public Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of Product) Implements System.Collections.Generic.IEnumerable(Of Product).GetEnumerator
	        ' The interlocked increment lets only the first call succeed, even across threads. Any
	        ' later call, including one through GetEnumerator1, throws, so a For Each over this
	        ' object can run only once.
	        If (iFirstTime = 0 AndAlso Threading.Interlocked.Increment(iFirstTime) = 1) Then
	            Return Me
	        Else
	            Throw New InvalidOperationException("GetEnumerator can only be called once on a stream")
	        End If			
		
    End Function

    Public ReadOnly Property Current() As Product Implements System.Collections.Generic.IEnumerator(Of Product).Current
        Get
            Return m_Current
        End Get
    End Property

    Public Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
	    Return GetEnumerator()
    End Function

    Private ReadOnly Property Current1() As Object Implements System.Collections.IEnumerator.Current
        Get
            Return m_Current
        End Get
    End Property
    
    ''' <summary>
    ''' With a Products count of 3, successive calls yield items 1, 2 and 3, and the fourth call
    ''' returns False. A null product yields nothing.
    ''' </summary>
    Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
        If (m_Item Is Nothing) Then 
			Return false
		Else 		
        m_iCurrent += 1
        If (m_iCurrent > m_Item.Products.Count) Then
            Return False
        End If
        m_Current = m_Item.Products.Item(m_iCurrent)
        Return True
		End If
    End Function

    ''' <summary>
    ''' Only the index is rewound: Current keeps the last item, and GetEnumerator still refuses any
    ''' further call.
    ''' </summary>
    Public Sub Reset() Implements System.Collections.IEnumerator.Reset
        m_iCurrent = 0
    End Sub

    Private disposedValue As Boolean = False        ' Dient zur Erkennung redundanter Aufrufe.

	' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable-Unterstützung "

    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode in die Dispose(ByVal disposing As Boolean)-Methode ein (s.o.).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

End Namespace
