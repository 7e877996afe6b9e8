Namespace Global.Microsoft.InteropFormTools

''' <summary>
''' Serializable so the exception can cross application domain boundaries.
''' </summary>
<Serializable()> _
Public Class ComRegistrationException
    Inherits Exception

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Keeps the underlying failure as the inner exception.
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal inner As Exception)
        MyBase.New(message, inner)
    End Sub

    ''' <summary>
    ''' Rebuilds the exception on the far side of the boundary.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class


End Namespace
