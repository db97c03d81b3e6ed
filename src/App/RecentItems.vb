' Keeps a most-recent-first list of strings, stores it under a per-user registry key as values
' named "01", "02" and so on, and mirrors it onto a supplied set of menu items. The caller sets
' the key path, the menu items and an optional separator, then calls Load. Add and Remove rewrite
' the whole key through Save and then refresh the menus. The number of menu items caps how many
' strings are read and kept.
Imports Microsoft.Win32
Imports Localization
Namespace App
Public Module RecentItems
    Public Current As RecentItemList

    Public Class RecentItemList
        ''' <summary>
        ''' 레지스트리 리스트
        ''' </summary>
        Dim items As List(Of String) = New List(Of String)
        ''' <summary>
        ''' Path under HKEY_CURRENT_USER; it must be set before Load or Save, since both open or
        ''' recreate this path.
        ''' </summary>
        Dim keyPath As String = String.Empty
        Dim menuItems As List(Of ToolStripMenuItem) = New List(Of ToolStripMenuItem)
        Dim separator As ToolStripSeparator = Nothing
        Public WriteOnly Property SetRegistryKeyPath() As String
            Set(ByVal value As String)
                keyPath = value
            End Set
        End Property
        Public WriteOnly Property SetMenuItems() As List(Of ToolStripMenuItem)
            Set(ByVal value As List(Of ToolStripMenuItem))
                menuItems = value
            End Set
        End Property
        Public WriteOnly Property SetSeparator() As ToolStripSeparator
            Set(ByVal value As ToolStripSeparator)
                separator = value
            End Set
        End Property
        ''' <summary>
        ''' 마지막 문자열
        ''' </summary>
        Public ReadOnly Property FirstItem() As String
            Get
                If items.Count > 0 Then Return items(0)
                Return String.Empty
            End Get
        End Property
        Public Sub New()
            items = New List(Of String)
            menuItems = New List(Of ToolStripMenuItem)
            separator = Nothing
        End Sub
        ''' <summary>
        ''' 불러오기
        ''' </summary>
        Public Sub Load()
            items = New List(Of String)
            Dim rk As RegistryKey = Registry.CurrentUser.OpenSubKey(keyPath)
            If IsNothing(rk) Then 'Key 가 없을 경우
                ' A missing key is created empty, and the menu is still refreshed so that every
                ' item is hidden.
                rk = Registry.CurrentUser.CreateSubKey(keyPath)
                rk.Close()
                UpdateMenuItems()
                Exit Sub
            End If

            ' Reads at most one value per menu item, named by the 1-based index padded to two
            ' digits (item 3 reads "03"). Reading stops at the first missing or empty value or a
            ' repeated string, so any later values are ignored.
            For I As Integer = 1 To menuItems.Count
                Dim value As String = rk.GetValue(I.ToString.PadLeft(2, "0"c), String.Empty)
                If String.IsNullOrEmpty(value) OrElse items.Contains(value) Then Exit For
                items.Add(value)
            Next
            rk.Close()
            UpdateMenuItems()
        End Sub
        ''' <summary>
        ''' 저장하기
        ''' </summary>
        Public Sub Save()
            Try
                ' The key is deleted and rebuilt so values left from a longer earlier list do not
                ' remain; failures here, such as a missing key, are ignored.
                Registry.CurrentUser.DeleteSubKey(keyPath)
            Catch ex As Exception
            End Try
            Using rk As RegistryKey = Registry.CurrentUser.CreateSubKey(keyPath)
                Try
                    For I = 0 To items.Count - 1
                        ' Index 0 is stored as "01", matching the names Load reads.
                        rk.SetValue((I + 1).ToString.PadLeft(2, "0"c), items(I))
                    Next
                Catch ex As Exception
                    ' A write failure is logged, with StringTable.쨳 replaced in the message, and
                    ' the values written so far are still flushed.
                    Globals.Log.Write(StringTable.짳째 & ex.Message.Replace(StringTable.쨳, StringTable.짟), True)
                End Try
                rk.Flush()
                rk.Close()
            End Using
        End Sub
        ''' <summary>
        ''' 문자열 추가
        ''' </summary>
        ''' <param name="string">추가할 문자열</param>
        Public Sub Add(ByVal [string] As String)
            ' Moving an existing string to the front keeps the list free of duplicates. Example
            ' with three menu items and list A, B, C: adding B gives B, A, C, while adding D drops
            ' C and gives D, A, B.
            If items.Contains([string]) Then items.Remove([string])
            If items.Count = menuItems.Count Then items.RemoveAt(items.Count - 1)
            items.Insert(0, [string])
            Save()
            UpdateMenuItems()
        End Sub
        ''' <summary>
        ''' 문자열 삭제
        ''' </summary>
        ''' <param name="string">삭제할 문자열</param>
        Public Sub Remove(ByVal [string] As String)
            items.Remove([string])
            Save()
            UpdateMenuItems()
        End Sub
        ''' <summary>
        ''' 지우기
        ''' </summary>
        Public Sub Clear(Optional ByVal text As String = "")
        End Sub
        ''' <summary>
        ''' 레이블 표시
        ''' </summary>
        Private Sub UpdateMenuItems()
            If Not menuItems.Count = 0 Then
                Dim anyVisible As Boolean = False
                For I As Integer = 0 To menuItems.Count - 1
                    If I <= items.Count - 1 Then
                        menuItems(I).Text = items(I)
                        menuItems(I).Visible = True
                        anyVisible = True
                    Else
                        menuItems(I).Visible = False
                    End If
                Next
                If Not separator Is Nothing Then separator.Visible = anyVisible
            End If
        End Sub


    End Class
End Module
End Namespace
