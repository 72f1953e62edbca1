' A dialog that shows a set of directories in a checked list and lets the user mark which ones are
' protected. Either constructor stores the directory array and the protected-path strings,
' replacing null with an empty array. The Load handler fills the list and pre-checks each
' directory whose full path matches a protected path. After the form closes, the caller reads
' DialogCanceled and the Directories and ProtectedDirectories lists.
Imports System
Imports System.IO
Imports System.Windows.Forms
Imports System.ComponentModel

<Serializable()> Partial Public Class DirectorySelector
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		' Empty arrays let LoadDirectories and IsProtected read Length without null checks.
		dirs = New System.IO.DirectoryInfo() {}
		safedirs = New String() {}
	End Sub

	Public Sub New(ByVal source() As System.IO.DirectoryInfo, ByVal safedirectories() As String)
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		If Not source Is Nothing Then
			dirs = source
		Else
			dirs = New System.IO.DirectoryInfo() {}
		End If
		If Not safedirectories Is Nothing Then
			safedirs = safedirectories
		Else
			safedirs = New String() {}
		End If
	End Sub

	Private canceled As Boolean = False

	Private dirs() As System.IO.DirectoryInfo
	Private safedirs() As String
	Private ttl, com As String

	ReadOnly Property Directories() As System.Collections.ArrayList
		Get
			' Builds a new ArrayList copy of the current items on each call, so changing it does
			' not alter the list box.
			Return New System.Collections.ArrayList(lstdirs.Items)
		End Get
	End Property
	ReadOnly Property ProtectedDirectories() As System.Collections.ArrayList
		Get
			Return New System.Collections.ArrayList(lstdirs.CheckedItems)
		End Get
	End Property
	ReadOnly Property DialogCanceled() As Boolean
		Get
			Return canceled
		End Get
	End Property
	Property DialogTitle() As String
		Get
			Return ttl
		End Get
		Set(ByVal Value As String)
			ttl = Value
			Me.Text = ttl
			Me.Refresh()
		End Set
	End Property
	Property DialogComment() As String
		Get
			Return com
		End Get
		Set(ByVal Value As String)
			com = Value
			lblcomment.Text = Value
			lblcomment.Refresh()
		End Set
	End Property

	''' <summary>
	''' Returns the full paths of the checked items, or an empty array when none are checked.
	''' </summary>
	Private Function GetSafeDirs() As String()
		Dim tmp() As String
		If lstdirs.CheckedItems.Count > 0 Then
			ReDim tmp(lstdirs.CheckedItems.Count - 1)
			For i As Integer = 0 To lstdirs.CheckedItems.Count - 1 Step 1
				tmp(i) = DirectCast(lstdirs.CheckedItems(i), System.IO.DirectoryInfo).FullName
			Next
		Else
			tmp = New String() {}
		End If
		Return tmp
	End Function

	Private Sub CheckUnCheckAll(ByVal sender As Object, ByVal e As EventArgs) Handles btntoggle.Click
		' The Static flag persists across clicks, so the first click checks every item and the
		' next unchecks every item, whatever the individual states were.
		Static c As Boolean = False
		c = Not c
		Dim d As CheckState
		If c = True Then
			d = CheckState.Checked
		Else
			d = CheckState.Unchecked
		End If

		If lstdirs.Items.Count > 0 Then
			For i As Integer = 0 To lstdirs.Items.Count - 1 Step 1
				lstdirs.SetItemCheckState(i, d)
			Next
		End If
	End Sub

	Private Sub Cancel(ByVal sender As Object, ByVal e As EventArgs) Handles btncancel.Click
		canceled = True
		Me.Close()
	End Sub

	Private Sub OK(ByVal sender As Object, ByVal e As EventArgs) Handles btnok.Click
		canceled = False
		Me.Close()
	End Sub

	Private Sub LoadDirectories()
		' Items are the DirectoryInfo objects themselves, displayed by FullName; null entries are
		' skipped.
		lstdirs.DisplayMember = "FullName"
		If dirs.Length > 0 Then
			For i As Integer = 0 To dirs.Length - 1 Step 1
				If Not dirs(i) Is Nothing Then
					Dim index As Integer = lstdirs.Items.Add(dirs(i))
					If IsProtected(dirs(i)) Then lstdirs.SetItemChecked(index, True) Else lstdirs.SetItemChecked(index, False)
				End If
			Next
		End If
	End Sub

	Private Function IsProtected(ByVal dir As System.IO.DirectoryInfo) As Boolean
		Dim tmp As Boolean = False
		Dim i As Integer = 0
		If safedirs.Length > 0 Then
			Do While tmp = False And i < safedirs.Length
				' Exact, case-sensitive match, so "C:\Data" does not match "c:\data" or
				' "C:\Data\"; the loop stops at the first hit.
				If dir.FullName = safedirs(i) Then tmp = True
				i = i + 1
			Loop
		End If
		Return tmp
	End Function

	Private Sub LoadForm(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
		LoadDirectories()
	End Sub

End Class
