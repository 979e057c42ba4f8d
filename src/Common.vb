Namespace Passwordstate

    Public Class Common

        ''' <summary>
        ''' Nothing is built at runtime: every call returns the same literal inline style element,
        ''' which sets the body's font, size and colours.
        ''' </summary>
        Public Shared Function ReturnCSSStyling() As String
            Return "<style type=""text/css"">body { font-family: Arial, Helvetica, sans-serif; font-size: 12px; color: #333333; background-color: #ffffff; }</style>"
        End Function

    End Class

End Namespace
