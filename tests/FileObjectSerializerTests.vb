Imports Common.GenericObjectTreeDemo

''' <summary>
''' Each test gets a fresh folder under the system temp directory. The constructor creates it and
''' Dispose deletes it with everything in it, so one test's saved files never show up in another
''' test's listing.
''' </summary>
Public Class FileObjectSerializerTests
    Implements IDisposable

    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)

    Public Sub New()
        Directory.CreateDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(folder, True)
    End Sub

    <Fact()> _
    Public Sub SavedTreeLoadsBackWithEveryNodesData()
        Dim tree As New GenericObjectTree("root")
        ' The tree is built three levels deep, so the round trip has to keep nested nodes and not
        ' just the root.
        Dim child As String = tree.FindNodeByUniqueIdentifier(tree.GetRootKey).AddChild("child")
        Dim grandchild As String = tree.FindNodeByUniqueIdentifier(child).AddChild("grandchild")
        Dim file As String = Path.Combine(folder, "tree.dat")

        FileObjectSerializer.SaveObject(tree, file)
        ' LoadObject is called on an instance, while SaveObject and LoadFiles are called on the
        ' type itself.
        Dim loaded As GenericObjectTree = New FileObjectSerializer().LoadObject(file)

        ' Keys are compared across the round trip, so the loaded tree must keep the same keys that
        ' AddChild returned before saving.
        Assert.Equal(tree.GetRootKey, loaded.GetRootKey)
        Assert.Equal("root", loaded.FindNodeByUniqueIdentifier(loaded.GetRootKey).Data)
        Assert.Equal("child", loaded.FindNodeByUniqueIdentifier(child).Data)
        Assert.Equal("grandchild", loaded.FindNodeByUniqueIdentifier(grandchild).Data)
    End Sub

    <Fact()> _
    Public Sub LoadFilesListsOnlyTheSavedTrees()
        FileObjectSerializer.SaveObject(New GenericObjectTree("root"), Path.Combine(folder, "one.dat"))

        ' Only one tree is saved, and the listing must equal exactly that one path, joined from
        ' the folder and the file name.
        Assert.Equal({Path.Combine(folder, "one.dat")}, FileObjectSerializer.LoadFiles(folder))
    End Sub

End Class
