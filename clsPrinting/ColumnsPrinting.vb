''' <summary>
''' A typed list of ColumnPrintItem objects on CollectionBase, indexed either by position or by
''' column name. Name lookups go through Find, which scans in order and returns the first matching
''' position or -1; the name indexer then hands that position to the integer indexer. Add and Remove
''' wrap the underlying list calls and report failure as False instead of throwing.
''' </summary>
<AttributeUsage(AttributeTargets.All), _
System.ComponentModel.DefaultProperty("item")> _
Public Class ColumnsPrinting
    Inherits System.Collections.CollectionBase

#Region "Standard Methodes"

#Region "Properties"
    Default Public Property item(ByVal index As Integer) As ColumnPrintItem
        Get
            ' Only a negative index is turned into Nothing; an index at or past Count still throws
            ' from the underlying list.
            If index >= 0 Then
                Return DirectCast(List(index), ColumnPrintItem)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As ColumnPrintItem)
            If index >= 0 Then List(index) = value
        End Set
    End Property
    ''' <summary>
    ''' An unknown name gives Nothing on read and is ignored on write; with duplicate names only the
    ''' first match is read or replaced.
    ''' </summary>
    Default Public Property item(ByVal NameCol As String) As ColumnPrintItem
        Get
            Dim index
            index = Find(NameCol)
            If index >= 0 Then
                Return item(index)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As ColumnPrintItem)
            Dim index
            index = Find(NameCol)
            If index >= 0 Then
                item(index) = value
            End If
        End Set
    End Property
#End Region 'Properties

#End Region 'Standard Methodes

    Public Function Find(ByVal NameCol As String) As Integer
        Dim i As Integer = 0
        Dim IsFind As Boolean = False
        Dim tempColumnPrintItem As ColumnPrintItem
        Try
            ' The loop stops on the first match with i left at its position; for names "A", "B",
            ' "C", Find("B") ends with i = 1, while Find("D") runs i up to 3 and returns -1.
            While i <= (Count - 1) And IsFind = False
                tempColumnPrintItem = item(i)
                If tempColumnPrintItem.ColumnName = NameCol Then
                    IsFind = True
                Else
                    i += 1
                End If
            End While
        Catch
            ' Any failure during the scan, such as a Nothing entry whose ColumnName is read, ends
            ' the search with -1.
            i = -1
        End Try
        If IsFind = True Then Return (i) Else Return (-1)
    End Function
    Public Function Add(ByVal newColItem As ColumnPrintItem) As Boolean
        Try
            List.Add(newColItem)
            Return True
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Position must lie from 0 to Count; anything else makes Insert throw and the call return
    ''' False.
    ''' </summary>
    Public Function Add(ByVal Position As Integer, ByVal newColItem As ColumnPrintItem) As Boolean
        Try
            List.Insert(Position, newColItem)
            Return True
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Matching uses Equals, which ColumnPrintItem does not override, so only that same instance is
    ''' removed; an item not in the collection makes CollectionBase throw, giving False.
    ''' </summary>
    Public Function Remove(ByVal ColItem As ColumnPrintItem) As Boolean
        Try
            List.Remove(ColItem)
            Return True
        Catch
            Return False
        End Try
    End Function

End Class
