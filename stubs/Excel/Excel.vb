' Stands in for Excel and its interop assembly, which can't be had here. It holds only what
' frmHDDetail.SetSpreadsheet calls. A workbook file is plain text: one line per sheet row from
' row 1, cells separated by tabs from column A.
Imports System.Collections.Generic
Imports System.IO

Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks()
        Public Property Visible As Boolean

        ''' <summary>
        ''' Quit does nothing in this stub, unlike Excel, where Application.Quit closes the Excel
        ''' application.
        ''' </summary>
        Public Sub Quit()
        End Sub
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Workbooks
        Public Function Open(ByVal Filename As String) As Workbook
            Return New Workbook(Filename)
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly mPath As String
        Public ReadOnly Property ActiveSheet As Worksheet

        Friend Sub New(ByVal path As String)
            mPath = path
            ActiveSheet = New Worksheet()
            For Each line As String In File.ReadAllLines(path)
                ActiveSheet.Cells.Add(New List(Of Object)(line.Split(ControlChars.Tab)))
            Next
        End Sub

        Public Sub Save()
            Dim lines As New List(Of String)
            For Each row As List(Of Object) In ActiveSheet.Cells
                Dim texts As New List(Of String)
                For Each v As Object In row
                    texts.Add(If(v Is Nothing OrElse IsDBNull(v), "", v.ToString()))
                Next
                lines.Add(String.Join(ControlChars.Tab, texts))
            Next
            File.WriteAllLines(mPath, lines)
        End Sub

        ''' <summary>
        ''' Close does nothing in this stub, unlike Excel, where Workbook.Close closes the workbook.
        ''' </summary>
        Public Sub Close()
        End Sub
    End Class

    Public Class Worksheet
        ' Cells(row - 1)(column - 1); rows and columns grow as cells are written.
        Friend ReadOnly Cells As New List(Of List(Of Object))

        Public ReadOnly Property Range(ByVal Cell1 As String, Optional ByVal Cell2 As String = Nothing) As Range
            Get
                Dim first As Point = Address(Cell1)
                Dim last As Point = If(Cell2 Is Nothing, first, Address(Cell2))
                Return New Range(Me, first, last)
            End Get
        End Property

        ' "C24" gives column 3, row 24.
        Private Shared Function Address(ByVal cell As String) As Point
            Dim col As Integer = 0, i As Integer = 0
            cell = cell.ToUpperInvariant()
            ' A reference with a dollar sign such as "$C$24", which Excel accepts, has no letter
            ' first here, so the CInt below fails.
            While Char.IsLetter(cell(i))
                col = col * 26 + AscW(cell(i)) - AscW("A"c) + 1
                i += 1
            End While
            Return New Point(col, CInt(cell.Substring(i)))
        End Function

        Friend Property Cell(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                If row > Cells.Count OrElse col > Cells(row - 1).Count Then Return Nothing
                Return Cells(row - 1)(col - 1)
            End Get
            Set(ByVal value As Object)
                While Cells.Count < row
                    Cells.Add(New List(Of Object))
                End While
                While Cells(row - 1).Count < col
                    Cells(row - 1).Add("")
                End While
                Cells(row - 1)(col - 1) = value
            End Set
        End Property
    End Class

    Public Class Range
        Private ReadOnly mSheet As Worksheet
        Private ReadOnly mFirst As Point
        Private ReadOnly mLast As Point

        Friend Sub New(ByVal sheet As Worksheet, ByVal first As Point, ByVal last As Point)
            mSheet = sheet
            mFirst = first
            mLast = last
        End Sub

        ' The top-left cell's value; setting it fills every cell of the range.
        Public Property Value As Object
            Get
                Return mSheet.Cell(mFirst.Y, mFirst.X)
            End Get
            Set(ByVal v As Object)
                For r As Integer = mFirst.Y To mLast.Y
                    For c As Integer = mFirst.X To mLast.X
                        mSheet.Cell(r, c) = v
                    Next
                Next
            End Set
        End Property

        ' Copies this range's cells to the same shape at the destination's top-left cell.
        Public Sub Copy(ByVal Destination As Range)
            Dim values(mLast.Y - mFirst.Y, mLast.X - mFirst.X) As Object
            For r As Integer = 0 To mLast.Y - mFirst.Y
                For c As Integer = 0 To mLast.X - mFirst.X
                    values(r, c) = mSheet.Cell(mFirst.Y + r, mFirst.X + c)
                Next
            Next
            For r As Integer = 0 To mLast.Y - mFirst.Y
                For c As Integer = 0 To mLast.X - mFirst.X
                    Destination.mSheet.Cell(Destination.mFirst.Y + r, Destination.mFirst.X + c) = values(r, c)
                Next
            Next
        End Sub
    End Class

    Friend Structure Point
        Public X As Integer
        Public Y As Integer
        Public Sub New(ByVal x As Integer, ByVal y As Integer)
            Me.X = x
            Me.Y = y
        End Sub
    End Structure

End Namespace
