' Stand-in for the PagedList package (PagedList.PagedList(Of T) and ToPagedList), which NuGet here
' does not serve. Only what the site's directory, room and voicemail pages call.
Imports System.Runtime.CompilerServices

Namespace PagedList

    ''' <summary>
    ''' One page of a list: the items of page PageIndex (zero-based) at PageSize items a page.
    ''' </summary>
    Public Class PagedList(Of T)
        Inherits List(Of T)

        Private m_PageIndex As Integer
        Private m_PageSize As Integer
        Private m_TotalItemCount As Integer

        Public Sub New(ByVal superset As IEnumerable(Of T), ByVal index As Integer, ByVal pageSize As Integer)
            m_PageIndex = index
            m_PageSize = pageSize
            m_TotalItemCount = If(superset Is Nothing, 0, superset.Count())
            If superset IsNot Nothing Then AddRange(superset.Skip(index * pageSize).Take(pageSize))
        End Sub

        Public ReadOnly Property PageIndex() As Integer
            Get
                Return m_PageIndex
            End Get
        End Property

        Public ReadOnly Property PageNumber() As Integer
            Get
                Return m_PageIndex + 1
            End Get
        End Property

        Public ReadOnly Property PageCount() As Integer
            Get
                Return CInt(Math.Ceiling(m_TotalItemCount / m_PageSize))
            End Get
        End Property

        Public ReadOnly Property HasPreviousPage() As Boolean
            Get
                Return m_PageIndex > 0
            End Get
        End Property

        Public ReadOnly Property HasNextPage() As Boolean
            Get
                Return m_PageIndex < PageCount - 1
            End Get
        End Property

    End Class

    Public Module PagedListExtensions

        ''' <summary>
        ''' The page at the zero-based index, of pageSize items.
        ''' </summary>
        <Extension()>
        Public Function ToPagedList(Of T)(ByVal superset As IEnumerable(Of T), ByVal index As Integer, ByVal pageSize As Integer) As PagedList(Of T)
            Return New PagedList(Of T)(superset, index, pageSize)
        End Function

    End Module

End Namespace
