''' <summary>
''' The page's jobs, through the site that start.sh serves, one browser session each.
''' </summary>
Public Class SiteTests
    Implements IClassFixture(Of Site)

    ''' <summary>
    ''' The first post picks the kind in the dd1_Create dropdown so the page draws a text box for
    ''' each of that kind's properties. The second post fills those boxes and clicks CreateButton.
    ''' For example, Picture with tag "root" sets tbName_Create to "Name root".
    ''' </summary>
    Private Shared Function CreateRoot(ByVal kind As String, Optional ByVal tag As String = "root") As SitePage
        Dim page As New SitePage()
        page.Post("dd1_Create", "dd1_Create", kind)
        page.Post("", page.Typed("Create", tag).Concat({"CreateButton", "Create"}).ToArray())
        Return page
    End Function

    ''' <summary>
    ''' The new node's key is the one that is in NodeKeys after the post and was not in it before.
    ''' The call to Single fails unless exactly one node was added.
    ''' </summary>
    Private Shared Function AddChild(ByVal page As SitePage, ByVal parent As String, ByVal kind As String, ByVal tag As String) As String
        Dim before As String() = page.NodeKeys()
        page.Post("dd1_" & parent, "dd1_" & parent, kind)
        page.Post("", page.Typed(parent, tag).Concat({"bt1_" & parent, "Add A Child"}).ToArray())
        Return page.NodeKeys().Except(before).Single()
    End Function

    ''' <summary>
    ''' Deletes the saved tree file and one .sf file per node key from the folder the running site
    ''' uses, so saved test trees don't pile up in the site's file list.
    ''' </summary>
    Private Shared Sub Remove(ByVal name As String, ByVal keys As String())
        File.Delete(Path.Combine(Site.FilesFolder, name & ".dat"))
        For Each key As String In keys
            File.Delete(Path.Combine(Site.FilesFolder, key & ".sf"))
        Next
    End Sub

    <Fact()> _
    Public Sub OpeningThePageShowsTheCreateFormAndTheSavedTrees()
        Dim page As New SitePage()

        Assert.Contains("<select name=""dd1_Create""", page.Html)
        Assert.Contains("name=""CreateButton""", page.Html)
        ' The load dropdown starts on its placeholder option.
        Assert.Equal("< choose >", page.Fields("FileList"))

        ' Pressing Create without first choosing a type draws no node.
        page.Post("", "CreateButton", "Create")
        Assert.Empty(page.NodeKeys())
    End Sub

    <Fact()> _
    Public Sub ChoosingATypeShowsATextBoxForEachOfItsProperties()
        Dim page As New SitePage()
        page.Post("dd1_Create", "dd1_Create", "Video")

        ' Boxes are named tb, then the property name, then _Create, in the same order as Video's
        ' properties.
        Assert.Equal({"tbName_Create", "tbActors_Create", "tbDirectors_Create", "tbResolution_Create", "tbRuntime_Create", "tbSize_Create", "tbURL_Create"}, page.Fields.Keys.Where(Function(k) k.StartsWith("tb")))
    End Sub

    <Theory()> _
    <InlineData("MusicFile", "Music File", "Song Name : Name &quot;root&quot; &amp; co")> _
    <InlineData("Picture", "Picture", "alt=""Name &quot;root&quot; &amp; co""")> _
    <InlineData("Favorite", "Favorite", "WebSite : Website &quot;root&quot; &amp; co")> _
    <InlineData("Video", "Video", "Directors : Directors &quot;root&quot; &amp; co")> _
    <InlineData("WordDocument", "Word Document", "Open Document: Name &quot;root&quot; &amp; co")> _
    Public Sub CreateShowsTheRootWithTheValuesTyped(ByVal kind As String, ByVal title As String, ByVal shown As String)
        ' The tag contains quotes and an ampersand, so the asserts show the page HTML-encodes
        ' typed values. The Name box holds Name "root" & co and appears as Name &quot;root&quot;
        ' &amp; co.
        Dim page As SitePage = CreateRoot(kind, """root"" & co")

        Assert.Single(page.NodeKeys())
        Assert.Contains("<div class=""DisplayBox_title"">" & title & "</div>", page.Html)
        Assert.Contains(shown, page.Html)
        ' The URL value appears inside an attribute for every kind.
        Assert.Contains("=""URL &quot;root&quot; &amp; co""", page.Html)
    End Sub

    <Fact()> _
    Public Sub AddedChildrenAreNestedUnderTheirNode()
        Dim page As SitePage = CreateRoot("MusicFile")
        Dim root As String = page.NodeKeys().Single()
        Dim child As String = AddChild(page, root, "Picture", "child")
        Dim sibling As String = AddChild(page, root, "Favorite", "sibling")
        Dim grandchild As String = AddChild(page, child, "WordDocument", "grandchild")

        ' Keys come back in drawing order, which is depth first, so the grandchild comes before
        ' the sibling even though the sibling was added earlier.
        Assert.Equal({root, child, grandchild, sibling}, page.NodeKeys())
        ' Each level of nesting opens two more divs, so a child's depth is its parent's depth plus
        ' 2.
        Assert.Equal(page.Depth(root) + 2, page.Depth(child))
        Assert.Equal(page.Depth(child), page.Depth(sibling))
        Assert.Equal(page.Depth(child) + 2, page.Depth(grandchild))
        Assert.Contains("Open Document: Name grandchild", page.Html)
    End Sub

    <Fact()> _
    Public Sub SaveWritesTheTreeAndListsIt()
        Dim page As SitePage = CreateRoot("Picture")
        Dim name As String = "test-" & Guid.NewGuid.ToString("N")
        Try
            ' An empty file name writes no file called ".dat".
            page.Post("", "Filename", "", "SaveClick", "Save")
            Assert.DoesNotContain(Directory.GetFiles(Site.FilesFolder), Function(f) f.EndsWith(Path.DirectorySeparatorChar & ".dat"))
            ' A new session that has no tree saves nothing, even when it is given a name.
            Dim noTree As New SitePage()
            noTree.Post("", "Filename", name, "SaveClick", "Save")
            Assert.False(File.Exists(Path.Combine(Site.FilesFolder, name & ".dat")))

            ' The folder part of the name is dropped. The file lands directly in the files folder
            ' and then shows up by name in the dropdown.
            page.Post("", "Filename", "folder/" & name, "SaveClick", "Save")
            Assert.True(File.Exists(Path.Combine(Site.FilesFolder, name & ".dat")))
            Assert.Contains(">" & name & ".dat</option>", page.Html)
        Finally
            ' Cleanup runs even when an assert above fails.
            Remove(name, page.NodeKeys())
        End Try
    End Sub

    <Fact()> _
    Public Sub LoadShowsTheSavedTreeInANewSession()
        Dim saved As SitePage = CreateRoot("Video")
        Dim child As String = AddChild(saved, saved.NodeKeys()(0), "MusicFile", "child")
        Dim name As String = "test-" & Guid.NewGuid.ToString("N")
        saved.Post("", "Filename", name, "SaveClick", "Save")
        Try
            Dim page As New SitePage()
            ' Loading the placeholder option draws no nodes.
            page.Post("", "FileList", "< choose >", "FileListClick", "Load")
            Assert.Empty(page.NodeKeys())

            ' The dropdown's option values are full paths, so a new session picks the file by its
            ' full path. After loading, the keys, the values and the nesting must all match the
            ' saved tree.
            page.Post("", "FileList", Path.Combine(Site.FilesFolder, name & ".dat"), "FileListClick", "Load")
            Assert.Equal(saved.NodeKeys(), page.NodeKeys())
            Assert.Contains("Directors : Directors root", page.Html)
            Assert.Contains("Artist : Artist child", page.Html)
            Assert.Equal(page.Depth(saved.NodeKeys()(0)) + 2, page.Depth(child))
        Finally
            Remove(name, saved.NodeKeys())
        End Try
    End Sub

End Class
