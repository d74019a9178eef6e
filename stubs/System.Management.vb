' Stand-in for the WMI service (System.Management), compiled in place of Mono's assembly, whose
' watcher throws from its finalizer. It raises no events and every query comes back empty.
Namespace Global.System.Management

    Public Delegate Sub EventArrivedEventHandler(ByVal sender As Object, ByVal e As EventArrivedEventArgs)

    Public Class ManagementEventWatcher
        Implements IDisposable

        Public Event EventArrived As EventArrivedEventHandler

        Public Sub New()
        End Sub

        Public Sub New(ByVal query As String)
        End Sub

        Public Sub Start()
        End Sub

        Public Sub [Stop]()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class EventArrivedEventArgs
        Inherits EventArgs

        Public ReadOnly Property NewEvent As ManagementBaseObject
    End Class

    Public Class ManagementPath
        Public Property ClassName As String = ""
    End Class

    Public Class ManagementBaseObject
        Private ReadOnly m_Properties As New Dictionary(Of String, Object)

        Public ReadOnly Property ClassPath As New ManagementPath

        ''' <summary>
        ''' Nothing fills the dictionary, so any name gives Nothing here, whereas WMI throws a
        ''' ManagementException for a property the object does not have.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Dim value As Object = Nothing
                m_Properties.TryGetValue(propertyName, value)
                Return value
            End Get
        End Property
    End Class

    Public Class ManagementObject
        Inherits ManagementBaseObject
    End Class

    Public Class ObjectQuery
        Public Sub New(ByVal queryString As String)
        End Sub
    End Class

    Public Class ManagementObjectSearcher
        Public Sub New(ByVal query As ObjectQuery)
        End Sub

        Public Function [Get]() As List(Of ManagementObject)
            Return New List(Of ManagementObject)
        End Function
    End Class

End Namespace
