Imports System.Runtime.Serialization
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary


''' <summary>
''' This is an extension of the Dictionary(Of String, GenericObjectTree)
''' class and makes if possible to create a tree type structure. It
''' utilizes recursion to create tree structures for demo see the
''' ObjectTreeDemo project.
''' </summary>
<Serializable()> _
Public Class GenericObjectTree
    Inherits Dictionary(Of String, GenericObjectTree)
    Private m_Data As Object
    ''' <summary>
    ''' Create an empty tree.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Create a tree with the root node key being
    ''' a Guid and the Data being a new GenericObjectTree
    ''' and the actual Data becomes treeData 
    ''' </summary>
    ''' <param name="treeData">The Data for the tree's root node Data property.</param>
    Public Sub New(ByVal treeData As Object)
        MyBase.New()
        Dim rootNode As String = Guid.NewGuid.ToString
        Me.Add(rootNode, New GenericObjectTree)
        Me(rootNode).Data = treeData
    End Sub
    ''' <summary>
    ''' Create a Child node. This is a special constructor
    ''' which is intended to only be called from the base
    ''' class. The only reason I overloaded it versus create
    ''' a protected AddChild method was that I intended it to 
    ''' remain on all if possible. Which is this class as a
    ''' private constructor.
    ''' </summary>
    ''' <param name="childData">Data for the childs Data property</param>
    ''' <param name="skipemptyroot">Does not do anything it just prevents
    ''' an overload being called</param>
    Private Sub New(ByVal childData As Object, ByVal skipemptyroot As Boolean)
        MyBase.New()
        Me.Data = childData
    End Sub
    ''' <summary>
    ''' Add a child down one level in the current tree
    ''' it will create a new tree with the data being
    ''' the childData passed and the key being a Guid
    ''' </summary>
    ''' <param name="childData">The data for the newly created child's Data property.</param>
    ''' <returns>A Guid which is the key of the newly created child.</returns>
    Public Overridable Function AddChild(ByVal childData As Object) As String
        Dim childNode As String = Guid.NewGuid.ToString
        Me.Add(childNode, New GenericObjectTree(childData, True))
        Return childNode
    End Function
    ''' <summary>
    ''' Returns the key of the specified tree's root node
    ''' </summary>
    ''' <returns>The root node's key value</returns>
    Public Overridable Function GetRootKey() As String
        Return Me.Keys.ElementAtOrDefault(0)
    End Function
    ''' <summary>
    ''' Return the key for the last child of this node.
    ''' </summary>
    Public Overridable Function GetLastKey() As String
        Return Me.Keys.ElementAtOrDefault(Me.Keys.Count - 1)
    End Function
    ''' <summary>
    ''' Find a node with the key specified. This is recursive function.
    ''' It will travel down the tree. It is currently the responsibility
    ''' of the caller to ensure that their keys are unique. One way that
    ''' this is being acheived is by using the Guid.NewGuid.ToString method.
    ''' </summary>
    ''' <returns>A GenericObjectTree which can be manipulated just like the
    ''' original tree that it was found in. If nothing is found, null reference
    ''' is returned.</returns>
    ''' <remarks>Can return the null reference.</remarks>
    Public Overridable Function FindNodeByUniqueIdentifier(ByVal uniqueID As String) As GenericObjectTree
        If Me.ContainsKey(uniqueID) Then
            Return Me(uniqueID)
        End If
        Dim foundObj As GenericObjectTree
        For Each child As String In Me.Keys
            foundObj = Me(child).FindNodeByUniqueIdentifier(uniqueID)
            If foundObj IsNot Nothing Then
                Return foundObj
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Determine whether a child of the specified key is the last item
    ''' in it's list. You only want to display "</myitem> once, and not
    ''' have it displayed at the end of every child in it's list.
    ''' </summary>
    ''' <param name="uniqueID">The identifier (guid) of the item in question</param>
    ''' <returns>A ShouldDisplayLastReturn enum value, children should be checked
    ''' to see if there has been a parse of and if so then return DoNotDisplay for do not
    ''' display or Display for display. If false, default value, or the end of list has
    ''' not been reached then return unknown.</returns>
    Public Overridable Function ShouldDisplayLast(ByVal uniqueID As String) As ShouldDisplayLastReturn
        For Each key In Me.Keys
            If Me(key).ContainsKey(uniqueID) Then
                If uniqueID = Me(key).GetLastKey() Then
                    Return ShouldDisplayLastReturn.DoNotDisplay
                Else
                    Return ShouldDisplayLastReturn.Display
                End If
            Else
                Dim ret As ShouldDisplayLastReturn = Me(key).ShouldDisplayLast(uniqueID)
                If Not ret = ShouldDisplayLastReturn.Unknown Then
                    Return ret
                End If
            End If
        Next
        Return ShouldDisplayLastReturn.Unknown
    End Function
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)

    End Sub

    Public Overrides Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.GetObjectData(info, context)


    End Sub

    Public Overloads Property Item(ByVal key As String) As Object
        Get
            Return MyBase.Item(key)
        End Get
        Set(ByVal value As Object)
            MyBase.Item(key) = value
        End Set
    End Property

    Public Property Data() As Object
        Get
            Return Me.m_Data
        End Get
        Set(ByVal value As Object)
            Me.m_Data = value
        End Set
    End Property

End Class

Public Enum ShouldDisplayLastReturn
    Display = 0
    DoNotDisplay = 1
    Unknown = 2
End Enum

Public Class FileObjectSerializer
    Private treecopy As GenericObjectTree
    Public Shared Sub SaveObject(ByVal obj As GenericObjectTree, ByVal Filename As String, Optional ByVal skipTree As Boolean = False)
        If Not skipTree Then
            Using stream As Stream = File.Open(Filename, FileMode.Create, FileAccess.ReadWrite)
                Dim formatter As New BinaryFormatter()
                formatter.Serialize(stream, obj)
            End Using
        End If
        For Each SubKey As String In obj.Keys
            Dim data As Object = obj(SubKey).Data
            If data IsNot Nothing Then
                Using stream1 As Stream = File.Open(Path.GetDirectoryName(Filename) + "\" + SubKey + ".sf", FileMode.Create, FileAccess.ReadWrite)
                    Dim formatter1 As New BinaryFormatter()
                    formatter1.Serialize(stream1, data)
                End Using
            End If
            SaveObject(obj(SubKey), Filename, True)
        Next
    End Sub
    Public Function LoadObject(ByVal Filename As String) As GenericObjectTree
        Dim outObj As GenericObjectTree
        Using stream As Stream = File.Open(Filename, FileMode.Open, FileAccess.Read)
            Dim formatter As New BinaryFormatter()
            outObj = formatter.Deserialize(stream)
        End Using
        'this object created above is a superset of all data
        'but the skeleton of the tree remains on disk this is
        'the reason we only need to pass the outObject
        'into LoadFilesFromDiskByKey
        outObj = LoadFilesFromDiskByKey(Filename, outObj, True)
        Return outObj
    End Function


    Private Function LoadFilesFromDiskByKey(ByVal Filename As String, ByVal obj As GenericObjectTree, Optional ByVal createCopy As Boolean = True) As GenericObjectTree
        If createCopy Then
            treecopy = obj
        End If
        For Each SubKey As String In obj.Keys
            If File.Exists(Path.GetDirectoryName(Filename) + "\" + SubKey + ".sf") Then
                Using stream1 As Stream = File.Open(Path.GetDirectoryName(Filename) + "\" + SubKey + ".sf", FileMode.Open, FileAccess.Read)
                    Dim formatter1 As New BinaryFormatter()
                    treecopy.FindNodeByUniqueIdentifier(SubKey).Data = formatter1.Deserialize(stream1)
                End Using
            End If
            LoadFilesFromDiskByKey(Filename, obj(SubKey), False)
        Next
        Return treecopy
    End Function
    Public Shared Function LoadFiles(ByVal path As String) As String()

        Return Directory.GetFiles(path, "*.dat")
    End Function
End Class
