Imports Common.GenericObjectTreeDemo

Public Class GenericObjectTreeTests

    <Fact()> _
    Public Sub ChildIsFoundByItsKeyFromTheTop()
        Dim tree As New GenericObjectTree("root")
        Dim child As String = tree.FindNodeByUniqueIdentifier(tree.GetRootKey).AddChild("child")
        Dim grandchild As String = tree.FindNodeByUniqueIdentifier(child).AddChild("grandchild")

        ' The search starts at the top tree and reaches a grandchild two levels down, not only the
        ' root's direct children.
        Assert.Equal("grandchild", tree.FindNodeByUniqueIdentifier(grandchild).Data)
        Assert.Equal("root", tree.FindNodeByUniqueIdentifier(tree.GetRootKey).Data)
        ' A freshly made Guid matches no node, so the search returns Nothing instead of throwing.
        Assert.Null(tree.FindNodeByUniqueIdentifier(Guid.NewGuid.ToString))
    End Sub

    <Fact()> _
    Public Sub ShouldDisplayLastTellsTheLastChildFromTheOthers()
        Dim tree As New GenericObjectTree("root")
        Dim root As GenericObjectTree = tree.FindNodeByUniqueIdentifier(tree.GetRootKey)
        Dim first As String = root.AddChild("first")
        Dim last As String = root.AddChild("last")
        Dim nested As String = tree.FindNodeByUniqueIdentifier(first).AddChild("nested")

        ' The root has the children "first" and "last". Only "first" has a later sibling, so it
        ' gets Display. "nested" is the only child of "first", so it counts as last among its
        ' siblings and gets DoNotDisplay.
        Assert.Equal(ShouldDisplayLastReturn.Display, tree.ShouldDisplayLast(first))
        Assert.Equal(ShouldDisplayLastReturn.DoNotDisplay, tree.ShouldDisplayLast(last))
        Assert.Equal(ShouldDisplayLastReturn.DoNotDisplay, tree.ShouldDisplayLast(nested))
        ' A key that matches no node gives Unknown rather than either answer.
        Assert.Equal(ShouldDisplayLastReturn.Unknown, tree.ShouldDisplayLast(Guid.NewGuid.ToString))
    End Sub

End Class
