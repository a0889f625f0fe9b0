' Replacement for the SpreadsheetLight library, which is not served here. It holds only the members
' that Lanlero's georeferencing calls, and reads the real .xlsx file through DocumentFormat.OpenXml.
Namespace SpreadsheetLight

    Public Class SLDocument
        Private ReadOnly Chemin As String
        Private ReadOnly Feuilles As New List(Of String)
        Private Cellules As New Dictionary(Of Long, String)
        Private Statistiques As New SLWorksheetStatistics

        Public Sub New(ByVal SpreadsheetFileName As String)
            Chemin = SpreadsheetFileName
            Using doc As SpreadsheetDocument = SpreadsheetDocument.Open(Chemin, False)
                For Each f As Sheet In doc.WorkbookPart.Workbook.Sheets.Elements(Of Sheet)()
                    Feuilles.Add(f.Name.Value)
                Next
            End Using
            If Feuilles.Count > 0 Then SelectWorksheet(Feuilles(0))
        End Sub

        Public Function GetWorksheetNames() As List(Of String)
            Return New List(Of String)(Feuilles)
        End Function

        ''' <summary>Reads every cell of the named sheet; False when the workbook has no such sheet.</summary>
        Public Function SelectWorksheet(ByVal WorksheetName As String) As Boolean
            Using doc As SpreadsheetDocument = SpreadsheetDocument.Open(Chemin, False)
                Dim wb As WorkbookPart = doc.WorkbookPart
                Dim f As Sheet = wb.Workbook.Sheets.Elements(Of Sheet)().FirstOrDefault(Function(s) s.Name.Value = WorksheetName)
                If f Is Nothing Then Return False
                Dim partagees As SharedStringTable = If(wb.SharedStringTablePart Is Nothing, Nothing, wb.SharedStringTablePart.SharedStringTable)
                Cellules = New Dictionary(Of Long, String)
                Statistiques = New SLWorksheetStatistics
                For Each c As Cell In CType(wb.GetPartById(f.Id.Value), WorksheetPart).Worksheet.Descendants(Of Cell)()
                    Dim ligne As Integer, colonne As Integer
                    LireReference(c.CellReference.Value, ligne, colonne)
                    Cellules(CLng(ligne) * 20000 + colonne) = ValeurTexte(c, partagees)
                    Statistiques.Etendre(ligne, colonne)
                Next
            End Using
            Return True
        End Function

        Public Function GetWorksheetStatistics() As SLWorksheetStatistics
            Return Statistiques
        End Function

        ''' <summary>The cell's text, rows and columns from 1; "" for an empty cell.</summary>
        Public Function GetCellValueAsString(ByVal RowIndex As Integer, ByVal ColumnIndex As Integer) As String
            Dim valeur As String = Nothing
            If Cellules.TryGetValue(CLng(RowIndex) * 20000 + ColumnIndex, valeur) Then Return valeur
            Return ""
        End Function

        Private Shared Function ValeurTexte(c As Cell, partagees As SharedStringTable) As String
            If c.DataType IsNot Nothing AndAlso c.DataType.Value = CellValues.InlineString Then
                Return c.InlineString.InnerText
            End If
            If c.CellValue Is Nothing Then Return ""
            Dim texte As String = c.CellValue.Text
            If c.DataType IsNot Nothing AndAlso c.DataType.Value = CellValues.SharedString AndAlso partagees IsNot Nothing Then
                Return partagees.ElementAt(CInt(texte)).InnerText
            End If
            Return texte
        End Function

        ''' <summary>"B12" gives row 12, column 2.</summary>
        Private Shared Sub LireReference(reference As String, ByRef ligne As Integer, ByRef colonne As Integer)
            colonne = 0
            Dim i As Integer = 0
            While i < reference.Length AndAlso Char.IsLetter(reference(i))
                colonne = colonne * 26 + (AscW(Char.ToUpperInvariant(reference(i))) - AscW("A"c) + 1)
                i += 1
            End While
            ligne = CInt(reference.Substring(i))
        End Sub
    End Class

    ''' <summary>The used range of the selected sheet; all zero for an empty sheet.</summary>
    Public Class SLWorksheetStatistics
        ''' <summary>
        ''' This stub's statistics hold only the four bounds of the used range, while
        ''' SpreadsheetLight's SLWorksheetStatistics also gives counts such as NumberOfRows and
        ''' NumberOfColumns.
        ''' </summary>
        Public Property StartRowIndex As Integer
        Public Property EndRowIndex As Integer
        Public Property StartColumnIndex As Integer
        Public Property EndColumnIndex As Integer

        Friend Sub Etendre(ligne As Integer, colonne As Integer)
            If StartRowIndex = 0 OrElse ligne < StartRowIndex Then StartRowIndex = ligne
            If ligne > EndRowIndex Then EndRowIndex = ligne
            If StartColumnIndex = 0 OrElse colonne < StartColumnIndex Then StartColumnIndex = colonne
            If colonne > EndColumnIndex Then EndColumnIndex = colonne
        End Sub
    End Class

End Namespace
