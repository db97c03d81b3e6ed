' Stand-in for System.Management (WMI), which Mono does not implement: every query answers with no
' instances, and an object read by its path is not found.
Namespace System.Management
    Public Class ManagementException
        Inherits Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class ManagementObjectCollection
        Inherits Collections.ObjectModel.Collection(Of ManagementObject)
        Implements IDisposable
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementObject
        Implements IDisposable
        Private ReadOnly _path As String
        Public Sub New(path As String)
            _path = path
        End Sub
        Default Public ReadOnly Property Item(name As String) As Object
            Get
                ' Every name throws here; the real indexer reads that property of the bound WMI
                ' object.
                Throw New ManagementException("Not found: " & _path)
            End Get
        End Property
        Public Sub [Get]()
            Throw New ManagementException("Not found: " & _path)
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementClass
        Inherits ManagementObject
        Public Sub New(path As String)
            MyBase.New(path)
        End Sub
        Public Function GetInstances() As ManagementObjectCollection
            Return New ManagementObjectCollection()
        End Function
    End Class

    Public Class SelectQuery
        Public ReadOnly Property QueryString As String
        Public Sub New(queryOrClassName As String)
            QueryString = queryOrClassName
        End Sub
    End Class

    Public Class ManagementObjectSearcher
        Implements IDisposable
        Public ReadOnly Property Query As SelectQuery
        Public Sub New(query As SelectQuery)
            Me.Query = query
        End Sub
        Public Function [Get]() As ManagementObjectCollection
            ' No query runs here; the real Get returns the instances matching the query.
            Return New ManagementObjectCollection()
        End Function
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
