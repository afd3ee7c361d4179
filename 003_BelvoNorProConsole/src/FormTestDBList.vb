Imports BelvoNorProEngine

Public Class FormTestDBList
	Private m_colSelectedItems As TreeSelectionCollection

	Public Sub New()

		' This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub
	Public Sub New(ByVal colSelectedItems As TreeSelectionCollection)

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		m_colSelectedItems = colSelectedItems

	End Sub

	Private Sub FormTestDBList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Load ignores any collection passed to the constructor and always shows one fixed server
		' selection.
		usrDblist1.RefreshValues(New TreeSelectionCollection(New TreeSelection(TreeSelection.TreeSelectionTypeEnum.Server, "Test", "workstation1.example", Nothing, Nothing, Nothing)))
		usrDblist1.SelectedItemsCollection()
	End Sub

End Class
