' Stand-in for combit.ListLabel16 (the List & Label report component), written from the calls in
' Drucken_Grafik.vb and ContainerfuerGlobaleControls.Designer.vb.
' The report designer and renderer are not rebuilt:
' - Design() shows nothing (there is no designer to open).
' - Print() shows the bound table (DataSource/DataMember) as a plain list in a print preview.
' - Core.Ll*: accepted also with no job started. The fields given for each LlPrintFields record
'   are kept; LlPreviewDisplay shows them as a list in the same preview. There is no options
'   dialog, so the print destination (LlPrintGetOption(PrintDlgDest)) is always 2 = preview.
Imports System.ComponentModel

Namespace combit.ListLabel16

    Public Enum LlLanguage
        German
    End Enum

    Public Enum LlUnits
        Millimeter_1_100
    End Enum

    Public Enum LlProject
        List
    End Enum

    Public Enum LlFieldType
        Text
        Numeric
    End Enum

    Public Enum LlPrintMode
        Normal
        Export
    End Enum

    Public Enum LlBoxType
        NormalWait
    End Enum

    Public Enum LlPrintOption
        PrintDlgDest
    End Enum

    Public Enum LlPrintOptionString
        Export
    End Enum

    Public Enum LlExtensionType
        Export
    End Enum

    Public Class ListLabel
        Inherits Component

        Private ReadOnly mCore As New LlCore

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property Language As LlLanguage
        Public Property LicensingInfo As String
        Public Property MaxRTFVersion As Integer
        Public Property NoParameterCheck As Boolean
        Public Property PreviewControl As Object
        Public Property Unit As LlUnits
        Public Property AdvancedDataBinding As Boolean
        Public Property DataSource As Object
        Public Property DataMember As String
        Public Property AutoProjectType As LlProject
        Public Property AutoFileAlsoNew As Boolean
        Public Property AutoShowSelectFile As Boolean
        Public Property AutoShowPrintOptions As Boolean

        Public ReadOnly Property Core As LlCore
            Get
                Return mCore
            End Get
        End Property

        ' The report designer is not rebuilt: nothing is shown.
        Public Sub Design()
        End Sub

        ' Shows the bound table as a list in a print preview.
        Public Sub Print()
            Dim t As DataTable = Tabelle()
            If t Is Nothing Then Throw New InvalidOperationException("Keine Daten: Tabelle '" & DataMember & "' ist nicht vorhanden.")
            Call New Listendruck(t.TableName, Function() Zeilen(t)).Vorschau()
        End Sub

        Private Function Tabelle() As DataTable
            If TypeOf DataSource Is DataTable Then Return DirectCast(DataSource, DataTable)
            Dim ds As DataSet = TryCast(DataSource, DataSet)
            If ds Is Nothing Then Return Nothing
            If String.IsNullOrEmpty(DataMember) Then Return If(ds.Tables.Count > 0, ds.Tables(0), Nothing)
            Return ds.Tables(DataMember)
        End Function

        Private Shared Function Zeilen(t As DataTable) As List(Of String())
            Dim l As New List(Of String())
            l.Add(t.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray())
            For Each r As DataRow In t.Rows
                If r.RowState <> DataRowState.Deleted Then l.Add(r.ItemArray.Select(Function(v) Convert.ToString(v)).ToArray())
            Next
            Return l
        End Function
    End Class

    ' The object behind ListLabel.Core. Return values: 0 = done (never -998, so the callers'
    ' repeat loops end).
    Public Class LlCore
        Private ReadOnly mFelder As New List(Of KeyValuePair(Of String, String))
        Private ReadOnly mSaetze As New List(Of List(Of KeyValuePair(Of String, String)))
        Private mTitel As String = ""

        Public Function LlDefineVariableStart() As Integer
            Return 0
        End Function

        ' Variables only name the values for the designer, which is not rebuilt.
        Public Function LlDefineVariableExt(name As String, contents As Object, typ As LlFieldType) As Integer
            Return 0
        End Function

        Public Function LlDefineFieldStart() As Integer
            mFelder.Clear()
            Return 0
        End Function

        ' A field defined again keeps its place and takes the new contents (each record redefines
        ' the fields declared before the print job).
        Public Function LlDefineFieldExt(name As Object, contents As Object, typ As LlFieldType) As Integer
            Dim feld As New KeyValuePair(Of String, String)(Convert.ToString(name), Convert.ToString(contents))
            Dim i As Integer = mFelder.FindIndex(Function(f) f.Key = feld.Key)
            If i >= 0 Then mFelder(i) = feld Else mFelder.Add(feld)
            Return 0
        End Function

        ' The designer is not rebuilt: nothing is shown.
        Public Function LlDefineLayout(hWnd As IntPtr, title As String, project As LlProject, file As String) As Integer
            Return 0
        End Function

        Public Function LlPrintWithBoxStart(project As LlProject, file As String, mode As LlPrintMode, box As LlBoxType, hWnd As IntPtr, text As String) As Integer
            Return LlPrintStart(project, file, mode)
        End Function

        Public Function LlPrintStart(project As LlProject, file As String, mode As LlPrintMode) As Integer
            mSaetze.Clear()
            mTitel = file
            Return 0
        End Function

        Public Function LlPrintOptionsDialog(hWnd As IntPtr, text As String) As Integer
            Return 0
        End Function

        Public Function LlPrintGetOption(opt As LlPrintOption) As Integer
            Return 2
        End Function

        Public Function LlPrintSetOptionString(opt As LlPrintOptionString, value As String) As Integer
            Return 0
        End Function

        Public Function LlXSetParameter(ext As LlExtensionType, name As String, key As String, value As String) As Integer
            Return 0
        End Function

        Public Function LlPrintSetBoxText(text As String, percent As Integer) As Integer
            Return 0
        End Function

        Public Function LlPrint() As Integer
            Return 0
        End Function

        ' Keeps the fields defined since LlDefineFieldStart as one record.
        Public Function LlPrintFields() As Integer
            mSaetze.Add(New List(Of KeyValuePair(Of String, String))(mFelder))
            Return 0
        End Function

        Public Function LlPrintFieldsEnd() As Integer
            Return 0
        End Function

        Public Function LlPrintEnd(options As Integer) As Integer
            Return 0
        End Function

        ' Shows the kept records as a list; the columns are the field names of the first record.
        Public Function LlPreviewDisplay(file As String, previewPath As String, hWnd As IntPtr) As Integer
            Dim l As New List(Of String())
            If mSaetze.Count > 0 Then l.Add(mSaetze(0).Select(Function(f) f.Key).ToArray())
            For Each s In mSaetze
                l.Add(s.Select(Function(f) f.Value).ToArray())
            Next
            Call New Listendruck(mTitel, Function() l).Vorschau()
            Return 0
        End Function

        Public Function LlPreviewDeleteFiles(file As String, previewPath As String) As Integer
            mSaetze.Clear()
            Return 0
        End Function
    End Class

End Namespace
