' On every load, redraws the current file tree from its root node if one exists, then fills the
' saved-tree list and the top input properties.
Imports BusinessObjects.DataObjects
Imports Common.Collections
Imports Common.Configuration
Imports Common.Helpers

Imports System.Collections.Generic
Imports System.Web.UI.WebControls
Imports System.Web.UI


Partial Public Class _Default
    Inherits BasePage

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' With no current tree, this step is skipped and only the saved list and inputs are shown.
        If Not CurrentFileTree Is Nothing Then
            DisplayCurrentFileTree(CurrentFileTree.FindNodeByUniqueIdentifier(CurrentFileTree.GetRootKey), CurrentFileTree.GetRootKey, True)
        End If

        'Get a list of all the saved FileTrees for the dropdownlist for loading
        GetSavedTrees()
        DisplayTopInputProperties()
    End Sub

End Class
