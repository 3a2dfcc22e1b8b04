''' <summary>
''' Holds one configuration entry (a name, a default value that is empty unless given, and an
''' IsComment flag); ConfigDefaultList is a plain List of these entries with nothing added.
''' </summary>
Public Class ConfigDefault

    Public Property ConfigName As String
    Public Property DefaultValue As String
    Public Property IsComment As Boolean

    Public Sub New(_ConfigName As String, Optional _DefaultValue As String = "", Optional _IsComment As Boolean = False)
        Me.ConfigName = _ConfigName
        Me.DefaultValue = _DefaultValue
        Me.IsComment = _IsComment
    End Sub

End Class

Public Class ConfigDefaultList
    Inherits List(Of ConfigDefault)
End Class
