Namespace Global.BusinessObjects.GenericObjectTreeDemo.Files

    ''' <summary>
    ''' The file records that a tree node's Data holds. BasePage fills every public
    ''' property from the posted form, and FileObjectSerializer writes them with the
    ''' BinaryFormatter, so each property is a String and each class is Serializable.
    ''' </summary>
    <Serializable()> _
    Public Class MusicFile
        Public Property Name() As String
        Public Property Artist() As String
        Public Property Quality() As String
        Public Property Size() As String
        Public Property Length() As String
        Public Property URL() As String
    End Class

    <Serializable()> _
    Public Class Picture
        Public Property Name() As String
        Public Property Size() As String
        Public Property URL() As String
    End Class

    <Serializable()> _
    Public Class Favorite
        Public Property Name() As String
        Public Property Website() As String
        Public Property URL() As String
    End Class

    <Serializable()> _
    Public Class Video
        Public Property Name() As String
        Public Property Actors() As String
        Public Property Directors() As String
        Public Property Resolution() As String
        Public Property Runtime() As String
        Public Property Size() As String
        Public Property URL() As String
    End Class

    <Serializable()> _
    Public Class WordDocument
        Public Property Name() As String
        Public Property URL() As String
    End Class

End Namespace
