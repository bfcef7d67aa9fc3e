Imports Common.GenericObjectTreeDemo
Imports System.Reflection
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports BusinessObjects.GenericObjectTreeDemo.Files


''' <summary>
''' Page base class that keeps one file tree per session, renders it as nested display boxes built
''' from dynamic controls, and grows the tree from form fields named after each file type's public
''' properties.
''' </summary>
Public Class BasePage
    Inherits Page

    ''' <summary>
    ''' Receives all rendered tree output, the per-node choosers, text boxes and add buttons; it is
    ''' the default target of the string-named placeholder parameters below.
    ''' </summary>
    Public TreeDisplayPlc As PlaceHolder
    ''' <summary>
    ''' Receives the top-level create inputs, addressed by its control ID "CreateHolder" through
    ''' FindControl.
    ''' </summary>
    Public CreateHolder As PlaceHolder


    ''' <summary>
    ''' Its selected value decides which file type CreateButton_Click builds as the new root.
    ''' </summary>
    Public dd1_Create As DropDownList

    ''' <summary>
    ''' Backing counter for row; it starts at 0 for each page instance, so numbering restarts on
    ''' every request.
    ''' </summary>
    Private m_row As Integer = 0

    ''' <summary>
    ''' Stored in Session, so the tree survives postbacks for the same user; it stays Nothing until
    ''' a root is created or a saved tree is loaded.
    ''' </summary>
    Protected Property CurrentFileTree() As GenericObjectTree
        Get
            Return DirectCast(Session("CurrentFileTree"), GenericObjectTree)
        End Get
        Set(ByVal value As GenericObjectTree)
            Session("CurrentFileTree") = value
        End Set
    End Property




    ''' <summary>
    ''' Each read increments the counter before returning it, so successive reads give 1, 2, 3 and
    ''' every literal written through WriteLitToPanel gets a distinct "rowt_" ID within the request.
    ''' </summary>
    Protected ReadOnly Property row() As Integer
        Get
            m_row += 1
            Return m_row
        End Get
    End Property


    Public WithEvents CreateButton As Button

    Public WithEvents FileList As DropDownList

    Public WithEvents Filename As TextBox

    Public WithEvents SaveClick As Button

    Public WithEvents FileListClick As Button

    ''' <summary>
    ''' Recursively renders a branch: its own box first, then each child wrapped in a div. Only the
    ''' outermost call should pass removeOther True; recursive calls pass False so output keeps
    ''' appending to the placeholder instead of wiping what was already drawn.
    ''' </summary>
    Protected Sub DisplayCurrentFileTree(ByVal FileBranch As GenericObjectTree, ByVal UniqueID As String, Optional ByVal removeOther As Boolean = True)

        If removeOther Then
            RemoveAllControlsFromPLC()
        End If


        ' Dispatches on the runtime type of the node's data; data matching none of the five types
        ' renders no box, but its children are still walked below.
        Select Case TypeOf FileBranch.Data Is MusicFile
            Case Is = True
                DisplayMusicBox(DirectCast(FileBranch.Data, MusicFile), UniqueID)
            Case Else
                Select Case TypeOf FileBranch.Data Is Picture
                    Case Is = True
                        DisplayPictureBox(DirectCast(FileBranch.Data, Picture), UniqueID)
                    Case Else
                        Select Case TypeOf FileBranch.Data Is Favorite
                            Case Is = True
                                DisplayFavoriteBox(DirectCast(FileBranch.Data, Favorite), UniqueID)

                            Case Else
                                Select Case TypeOf FileBranch.Data Is Video
                                    Case Is = True
                                        DisplayVideoBox(DirectCast(FileBranch.Data, Video), UniqueID)

                                    Case Else
                                        Select Case TypeOf FileBranch.Data Is WordDocument
                                            Case Is = True
                                                DisplayWordDocumentBox(DirectCast(FileBranch.Data, WordDocument), UniqueID)
                                            Case Else
                                                'not found
                                        End Select

                                End Select

                        End Select
                End Select
        End Select

        ' Opens the container for this node's children; the matching close is written after the
        ' loop, so it is emitted even when the node has no children.
        WriteLitToPanel("<div class=""Tree_topdiv"">")

        For Each key As String In FileBranch.Keys

            ' The wrapper div is opened only for children that carry data, and the close below
            ' tests the same condition, so opening and closing tags stay balanced.
            If FileBranch(key).Data IsNot Nothing Then
                ' The choice between the two classes is asked of the session tree using the
                ' child's key, not of the branch being rendered.
                If CurrentFileTree.ShouldDisplayLast(key) Then
                    WriteLitToPanel("<div class=""Tree_innerdivLast"">")

                Else
                    WriteLitToPanel("<div class=""Tree_innerdiv"">")

                End If
            End If


            ' The child's key becomes its UniqueID, which every control ID in its box is built
            ' from and which CreateButtonChild_Click later uses to find the node again.
            DisplayCurrentFileTree(DirectCast(FileBranch(key), GenericObjectTree), key, False)

            If FileBranch(key).Data IsNot Nothing Then
                WriteLitToPanel("</div>")
            End If


        Next

        WriteLitToPanel("</div>")


    End Sub

    ''' <summary>
    ''' Builds a new root object of the chosen type and replaces the whole session tree with it; any
    ''' unsaved tree is lost.
    ''' </summary>
    Protected Sub CreateButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CreateButton.Click

        ' Must match the uniqueidentifier passed by DisplayTopInputProperties, so the form keys
        ' read here (for example "tbName_Create") are the IDs of the text boxes it generated.
        Dim suffix As String = "Create"

        Select Case dd1_Create.SelectedValue

            Case "MusicFile"
                Dim newFile As New MusicFile
                ' Every public instance property is assigned from the posted field
                ' "tb<Property>_Create"; a field absent from the form supplies Nothing.
                Dim properties As PropertyInfo() = newFile.GetType().GetProperties(BindingFlags.Instance Or BindingFlags.Public)
                For Each propertyitem As PropertyInfo In properties

                    newFile.GetType.InvokeMember(propertyitem.Name, BindingFlags.SetProperty, Nothing, newFile, New Object() {Request.Form("tb" & propertyitem.Name & "_" & suffix)})
                Next
                CurrentFileTree = New GenericObjectTree(newFile)
            Case "Picture"
                Dim newFile As New Picture
                Dim properties As PropertyInfo() = newFile.GetType().GetProperties(BindingFlags.Instance Or BindingFlags.Public)
                For Each propertyitem As PropertyInfo In properties

                    newFile.GetType.InvokeMember(propertyitem.Name, BindingFlags.SetProperty, Nothing, newFile, New Object() {Request.Form("tb" & propertyitem.Name & "_" & suffix)})
                Next
                CurrentFileTree = New GenericObjectTree(newFile)
            Case "Favorite"
                Dim newFile As New Favorite
                Dim properties As PropertyInfo() = newFile.GetType().GetProperties(BindingFlags.Instance Or BindingFlags.Public)
                For Each propertyitem As PropertyInfo In properties

                    newFile.GetType.InvokeMember(propertyitem.Name, BindingFlags.SetProperty, Nothing, newFile, New Object() {Request.Form("tb" & propertyitem.Name & "_" & suffix)})
                Next
                CurrentFileTree = New GenericObjectTree(newFile)
            Case "Video"
                Dim newFile As New Video
                Dim properties As PropertyInfo() = newFile.GetType().GetProperties(BindingFlags.Instance Or BindingFlags.Public)
                For Each propertyitem As PropertyInfo In properties

                    newFile.GetType.InvokeMember(propertyitem.Name, BindingFlags.SetProperty, Nothing, newFile, New Object() {Request.Form("tb" & propertyitem.Name & "_" & suffix)})
                Next
                CurrentFileTree = New GenericObjectTree(newFile)

            Case "WordDocument"

                Dim newFile As New WordDocument
                Dim properties As PropertyInfo() = newFile.GetType().GetProperties(BindingFlags.Instance Or BindingFlags.Public)
                For Each propertyitem As PropertyInfo In properties

                    newFile.GetType.InvokeMember(propertyitem.Name, BindingFlags.SetProperty, Nothing, newFile, New Object() {Request.Form("tb" & propertyitem.Name & "_" & suffix)})
                Next
                CurrentFileTree = New GenericObjectTree(newFile)
            ' With no recognised type selected the existing tree is left as it is and simply
            ' redrawn below.
            Case Else

        End Select

        ' Re-renders from the root so the page shows the new tree at once.
        If Not CurrentFileTree Is Nothing Then
            DisplayCurrentFileTree(CurrentFileTree.FindNodeByUniqueIdentifier(CurrentFileTree.GetRootKey), CurrentFileTree.GetRootKey, True)
        End If

    End Sub

    ''' <summary>
    ''' Handler attached to every "Add A Child" button by DisplayCommonAddButton, so one method
    ''' serves all nodes and tells them apart by the sender's ID.
    ''' </summary>
    Protected Sub CreateButtonChild_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Strips the four-character "bt1_" prefix; for a button with ID "bt1_abc" the node key is
        ' "abc".
        Dim rowname As String = DirectCast(sender, Button).ID.Remove(0, 4)


        ' Reads the posted value of that node's own chooser, "dd1_abc" in the example, rather than
        ' a server control property.
        Select Case Request.Form("dd1_" & rowname)

            Case "MusicFile"
                Dim newFile As New MusicFile
                Dim properties As PropertyInfo() = newFile.GetType().GetProperties(BindingFlags.Instance Or BindingFlags.Public)
                For Each propertyitem As PropertyInfo In properties

                    ' Properties come from the text boxes ChooseInputToDisplay drew for this node,
                    ' named "tb<Property>_<node key>".
                    newFile.GetType.InvokeMember(propertyitem.Name, BindingFlags.SetProperty, Nothing, newFile, New Object() {Request.Form("tb" & propertyitem.Name & "_" & rowname)})
                Next
                ' Assumes a tree is in session and that the key still names a node in it.
                CurrentFileTree.FindNodeByUniqueIdentifier(rowname).AddChild(newFile)
            Case "Picture"
                Dim newFile As New Picture
                Dim properties As PropertyInfo() = newFile.GetType().GetProperties(BindingFlags.Instance Or BindingFlags.Public)
                For Each propertyitem As PropertyInfo In properties

                    newFile.GetType.InvokeMember(propertyitem.Name, BindingFlags.SetProperty, Nothing, newFile, New Object() {Request.Form("tb" & propertyitem.Name & "_" & rowname)})
                Next
                CurrentFileTree.FindNodeByUniqueIdentifier(rowname).AddChild(newFile)
            Case "Favorite"
                Dim newFile As New Favorite
                Dim properties As PropertyInfo() = newFile.GetType().GetProperties(BindingFlags.Instance Or BindingFlags.Public)
                For Each propertyitem As PropertyInfo In properties

                    newFile.GetType.InvokeMember(propertyitem.Name, BindingFlags.SetProperty, Nothing, newFile, New Object() {Request.Form("tb" & propertyitem.Name & "_" & rowname)})
                Next
                CurrentFileTree.FindNodeByUniqueIdentifier(rowname).AddChild(newFile)
            Case "Video"
                Dim newFile As New Video
                Dim properties As PropertyInfo() = newFile.GetType().GetProperties(BindingFlags.Instance Or BindingFlags.Public)
                For Each propertyitem As PropertyInfo In properties

                    newFile.GetType.InvokeMember(propertyitem.Name, BindingFlags.SetProperty, Nothing, newFile, New Object() {Request.Form("tb" & propertyitem.Name & "_" & rowname)})
                Next
                CurrentFileTree.FindNodeByUniqueIdentifier(rowname).AddChild(newFile)
            Case "WordDocument"
                Dim newFile As New WordDocument
                Dim properties As PropertyInfo() = newFile.GetType().GetProperties(BindingFlags.Instance Or BindingFlags.Public)
                For Each propertyitem As PropertyInfo In properties

                    newFile.GetType.InvokeMember(propertyitem.Name, BindingFlags.SetProperty, Nothing, newFile, New Object() {Request.Form("tb" & propertyitem.Name & "_" & rowname)})
                Next
                CurrentFileTree.FindNodeByUniqueIdentifier(rowname).AddChild(newFile)
            Case Else

        End Select

        ' Redraws the whole tree from the root so the new child appears under its parent.
        DisplayCurrentFileTree(CurrentFileTree.FindNodeByUniqueIdentifier(CurrentFileTree.GetRootKey), CurrentFileTree.GetRootKey, True)


    End Sub

    ''' <summary>
    ''' Emits the opening of a box whose two divs are left open, then the shared controls, then the
    ''' closing tags, so the chooser, text boxes and button render inside the box; the other
    ''' Display*Box methods follow the same order.
    ''' </summary>
    Private Sub DisplayMusicBox(ByVal file As MusicFile, ByVal uniqueidentifier As String)

        Dim litbox As New Literal
        litbox.ID = "lit1_" & uniqueidentifier
        ' Property values are HTML-encoded before being placed in markup; the identifier is
        ' inserted as it stands.
        litbox.Text = "<div class=""DisplayBox_outer""><div class=""DisplayBox_title"">Music File</div><div class=""DisplayBox_inner""><br />ID : " & uniqueidentifier & "<br />Song Name : " & Server.HtmlEncode(file.Name) & "<br />Artist : " & Server.HtmlEncode(file.Artist) & "<br />Quality : " & Server.HtmlEncode(file.Quality) & "<br />Size : " & Server.HtmlEncode(file.Size) & "<br />Length : " & Server.HtmlEncode(file.Length) & "<br /><a href=""" & Server.HtmlEncode(file.URL) & """>listen</a><br /><br /><hr />"

        TreeDisplayPlc.Controls.Add(litbox)

        RenderDisplayBoxCommon(uniqueidentifier)

        WriteLitToPanel("</div></div>")

    End Sub

    Private Sub DisplayPictureBox(ByVal file As Picture, ByVal uniqueidentifier As String)

        Dim litbox As New Literal
        litbox.ID = "lit1_" & uniqueidentifier
        litbox.Text = "<div class=""DisplayBox_outer""><div class=""DisplayBox_title"">Picture</div><div class=""DisplayBox_inner""><img src=""" & Server.HtmlEncode(file.URL) & """ alt=""" & Server.HtmlEncode(file.Name) & """ width=""80px;"" /><br />ID : " & uniqueidentifier & "<br />Image Name : " & Server.HtmlEncode(file.Name) & "<br />Size : " & Server.HtmlEncode(file.Size) & "<br /><br /><hr />"
        TreeDisplayPlc.Controls.Add(litbox)

        RenderDisplayBoxCommon(uniqueidentifier)

        WriteLitToPanel("</div></div>")
    End Sub

    Private Sub DisplayFavoriteBox(ByVal file As Favorite, ByVal uniqueidentifier As String)


        Dim litbox As New Literal
        litbox.ID = "lit1_" & uniqueidentifier
        litbox.Text = "<div class=""DisplayBox_outer""><div class=""DisplayBox_title"">Favorite</div><div class=""DisplayBox_inner""><br />ID : " & uniqueidentifier & "<br />Name : " & Server.HtmlEncode(file.Name) & "<br />WebSite : " & Server.HtmlEncode(file.Website) & "<br /><a href=""" & Server.HtmlEncode(file.URL) & """>Goto URL: " & Server.HtmlEncode(file.Name) & "</a><br /><br /><hr />"
        TreeDisplayPlc.Controls.Add(litbox)

        RenderDisplayBoxCommon(uniqueidentifier)

        WriteLitToPanel("</div></div>")
    End Sub

    Private Sub DisplayVideoBox(ByVal file As Video, ByVal uniqueidentifier As String)


        Dim litbox As New Literal
        litbox.ID = "lit1_" & uniqueidentifier
        litbox.Text = "<div class=""DisplayBox_outer""><div class=""DisplayBox_title"">Video</div><div class=""DisplayBox_inner""><br />ID : " & uniqueidentifier & "<br />Name : " & Server.HtmlEncode(file.Name) & "<br />Actors : " & Server.HtmlEncode(file.Actors) & "<br />Directors : " & Server.HtmlEncode(file.Directors) & "<br />Resolution : " & Server.HtmlEncode(file.Resolution) & "<br />Runtime : " & Server.HtmlEncode(file.Runtime) & "<br />Size : " & Server.HtmlEncode(file.Size) & "<br /><a href=""" & Server.HtmlEncode(file.URL) & """>Open Video: " & Server.HtmlEncode(file.Name) & "</a><br /><br /><hr />"
        TreeDisplayPlc.Controls.Add(litbox)


        RenderDisplayBoxCommon(uniqueidentifier)

        WriteLitToPanel("</div></div>")
    End Sub

    Private Sub DisplayWordDocumentBox(ByVal file As WordDocument, ByVal uniqueidentifier As String)
        Dim litbox As New Literal
        litbox.ID = "lit1_" & uniqueidentifier
        litbox.Text = "<div class=""DisplayBox_outer""><div class=""DisplayBox_title"">Word Document</div><div class=""DisplayBox_inner""><br />ID : " & uniqueidentifier & "<br />Name : " & Server.HtmlEncode(file.Name) & "<br /><a href=""" & Server.HtmlEncode(file.URL) & """>Open Document: " & Server.HtmlEncode(file.Name) & "</a><br /><br /><hr />"
        TreeDisplayPlc.Controls.Add(litbox)


        RenderDisplayBoxCommon(uniqueidentifier)

        WriteLitToPanel("</div></div>")
    End Sub

    ''' <summary>
    ''' Order matters: the chooser comes first, then the inputs for the type it currently posts,
    ''' then the add button.
    ''' </summary>
    Private Sub RenderDisplayBoxCommon(ByVal uniqueidentifier As String)

        DisplayCommonChooser(uniqueidentifier)

        ChooseInputToDisplay(uniqueidentifier)

        DisplayCommonAddButton(uniqueidentifier)

    End Sub

    ''' <summary>
    ''' Top-level counterpart of the per-node inputs, using the identifier "Create" and the
    ''' CreateHolder placeholder that CreateButton_Click reads from.
    ''' </summary>
    Protected Sub DisplayTopInputProperties()

        ChooseInputToDisplay("Create", "CreateHolder")

    End Sub

    ''' <summary>
    ''' Draws one labelled text box per public instance property of the type posted in the
    ''' "dd1_&lt;id&gt;" chooser. On the first request, or while "&lt; choose &gt;" is selected,
    ''' nothing matches and no inputs appear. plc must be the ID of a PlaceHolder on the page.
    ''' </summary>
    Private Sub ChooseInputToDisplay(ByVal uniqueidentifier As String, Optional ByVal plc As String = "TreeDisplayPlc")
        Select Case Request.Form("dd1_" & uniqueidentifier)

            Case "MusicFile"
                Dim properties As PropertyInfo() = GetType(MusicFile).GetProperties(BindingFlags.Instance Or BindingFlags.Public)
                For Each propertyitem As PropertyInfo In properties

                    Me.DisplayTextBox(propertyitem.Name, uniqueidentifier, plc)

                Next
            Case "Picture"
                Dim properties As PropertyInfo() = GetType(Picture).GetProperties(BindingFlags.Instance Or BindingFlags.Public)
                For Each propertyitem As PropertyInfo In properties

                    Me.DisplayTextBox(propertyitem.Name, uniqueidentifier, plc)

                Next
            Case "Favorite"
                Dim properties As PropertyInfo() = GetType(Favorite).GetProperties(BindingFlags.Instance Or BindingFlags.Public)
                For Each propertyitem As PropertyInfo In properties

                    Me.DisplayTextBox(propertyitem.Name, uniqueidentifier, plc)

                Next
            Case "Video"
                Dim properties As PropertyInfo() = GetType(Video).GetProperties(BindingFlags.Instance Or BindingFlags.Public)
                For Each propertyitem As PropertyInfo In properties

                    Me.DisplayTextBox(propertyitem.Name, uniqueidentifier, plc)

                Next
            Case "WordDocument"
                Dim properties As PropertyInfo() = GetType(WordDocument).GetProperties(BindingFlags.Instance Or BindingFlags.Public)
                For Each propertyitem As PropertyInfo In properties

                    Me.DisplayTextBox(propertyitem.Name, uniqueidentifier, plc)

                Next
            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' Saves only when a name was typed and a tree exists; the list of saved files is refreshed
    ''' either way.
    ''' </summary>
    Protected Sub SaveClick_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveClick.Click

        If Filename.Text <> String.Empty AndAlso Not CurrentFileTree Is Nothing Then
            ' GetFileName drops any directory part of the typed name, so input "sub/tree" is
            ' written as "tree.dat" inside the files folder.
            FileObjectSerializer.SaveObject(CurrentFileTree, Server.MapPath("~/files/") & IO.Path.GetFileName(Filename.Text) & ".dat", False)
        End If
        GetSavedTrees()

    End Sub

    ''' <summary>
    ''' Rebuilds the saved-file list from scratch so repeated calls do not duplicate entries.
    ''' </summary>
    Protected Sub GetSavedTrees()

        Me.FileList.Items.Clear()

        ' Sentinel entry that FileListClick_Click recognises and ignores.
        FileList.Items.Add("< choose >")

        Dim filedirectories As String() = FileObjectSerializer.LoadFiles(Server.MapPath("~/files/"))

        For i As Integer = 0 To filedirectories.Length - 1
            ' The displayed text is the path with the files folder removed, while the item value
            ' keeps the full path.
            FileList.Items.Add(New ListItem(filedirectories(i).Replace(Server.MapPath("~/files/"), ""), filedirectories(i)))
        Next


    End Sub

    ''' <summary>
    ''' Loads the selected saved tree into the session, replacing the current one, and renders it.
    ''' </summary>
    Protected Sub FileListClick_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileListClick.Click

        ' Uses the raw posted value, which is the full path stored as the list item value.
        If Request.Form("FileList") <> "< choose >" Then
            Dim fos As New FileObjectSerializer
            ' The posted path is reduced to its file name and recombined with the files folder, so
            ' loading stays inside that folder.
            CurrentFileTree = fos.LoadObject(Server.MapPath("~/files/") & IO.Path.GetFileName(Request.Form("FileList")))
            DisplayCurrentFileTree(CurrentFileTree.FindNodeByUniqueIdentifier(CurrentFileTree.GetRootKey), CurrentFileTree.GetRootKey, True)
        End If


    End Sub

#Region "Little Methods"
    ''' <summary>
    ''' Writes the label, then a text box whose ID "tb&lt;name&gt;_&lt;id&gt;" is the exact form key
    ''' the click handlers read back.
    ''' </summary>
    Private Sub DisplayTextBox(ByVal name As String, ByVal uniqueidentifier As String, Optional ByVal plc As String = "TreeDisplayPlc")
        WriteLitToPanel("<br />" & name & " : <br />", plc)

        Dim txtBox As New TextBox
        txtBox.ID = "tb" & name & "_" & uniqueidentifier
        DirectCast(Me.FindControl(plc), PlaceHolder).Controls.Add(txtBox)

    End Sub

    ''' <summary>
    ''' Walks from the last index down so each RemoveAt leaves the indexes still to visit unchanged.
    ''' </summary>
    Private Sub RemoveAllControlsFromPLC()
        For I As Integer = TreeDisplayPlc.Controls.Count - 1 To 0 Step -1
            TreeDisplayPlc.Controls.RemoveAt(I)
        Next
    End Sub

    ''' <summary>
    ''' Each call reads row, consuming one number, so no two literals share an ID within a request.
    ''' </summary>
    Private Sub WriteLitToPanel(ByVal TextToDisplay As String, Optional ByVal plc As String = "TreeDisplayPlc")
        Dim lit As New Literal
        lit.ID = "rowt_" & row
        lit.Text = TextToDisplay
        DirectCast(Me.FindControl(plc), PlaceHolder).Controls.Add(lit)
    End Sub

    ''' <summary>
    ''' The "bt1_" prefix is exactly the four characters CreateButtonChild_Click removes to recover
    ''' the node key.
    ''' </summary>
    Private Sub DisplayCommonAddButton(ByVal uniqueidentifier As String)

        Dim btn1 As New Button
        btn1.ID = "bt1_" & uniqueidentifier
        btn1.Text = "Add A Child"
        AddHandler btn1.Click, AddressOf CreateButtonChild_Click
        TreeDisplayPlc.Controls.Add(btn1)

    End Sub

    ''' <summary>
    ''' Item texts match the Case labels in the handlers and ChooseInputToDisplay, and "&lt; choose
    ''' &gt;" matches none of them. AutoPostBack posts the page when the choice changes, so
    ''' ChooseInputToDisplay can draw the matching inputs on the next render.
    ''' </summary>
    Private Sub DisplayCommonChooser(ByVal uniqueidentifier As String)
        Dim chooser As New DropDownList
        chooser.Items.Add("< choose >")
        chooser.Items.Add("MusicFile")
        chooser.Items.Add("Picture")
        chooser.Items.Add("Favorite")
        chooser.Items.Add("Video")
        chooser.Items.Add("WordDocument")
        chooser.AutoPostBack = True
        chooser.ID = "dd1_" & uniqueidentifier
        TreeDisplayPlc.Controls.Add(chooser)
    End Sub
#End Region

End Class
