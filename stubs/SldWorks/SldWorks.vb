' A plain stand-in for the SolidWorks application, not SolidWorks itself: it lets the program run
' on a machine without SolidWorks (CreateObject("SldWorks.Application") finds the class below by
' its ProgId). Only the few calls the program makes are here.
' Document format (the stand-in's own): a .sldprt, .sldasm or .slddrw file is UTF-8 text; a line
' "@Name=Value" is a custom property (e.g. "@Part Number=ABC-1"), every other non-empty line is the
' full path of a referenced document, whether or not that file exists. A missing file, or one
' holding a NUL byte, cannot be read: the dependency calls throw and OpenDoc6 returns Nothing.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Namespace SldWorks

    <ComVisible(True), ProgId("SldWorks.Application")>
    Public Class SldWorks

        Private ReadOnly moDocs As New List(Of ModelDoc2)

        Public Property Visible As Boolean

        Public Function GetDocumentCount() As Integer
            Return moDocs.Count
        End Function

        Public Sub GetBuildNumbers2(ByRef BaseVersion As String, ByRef CurrentVersion As String, ByRef HotFixes As String)
            ' Fixed build strings are returned whatever is running. SolidWorks reports its real
            ' base version, current version and hot fixes.
            BaseVersion = "stand-in 1.0"
            CurrentVersion = "stand-in 1.0.0"
            HotFixes = ""
        End Sub

        Public Function GetCurrentLanguage() As String
            ' Always returns "russian", whereas SolidWorks returns the language it is running in.
            Return "russian"
        End Function

        Public Function GetDocumentDependenciesCount(Document As String, Traverseflag As Integer, Searchflag As Integer) As Integer
            Return ReadReferences(Document).Count
        End Function

        ''' <summary>
        ''' Traverseflag, Searchflag and AddReadOnlyInfo are ignored, so only the paths listed in
        ''' the file itself come back, one level deep. SolidWorks with Traverseflag set also walks
        ''' nested dependencies.
        ''' </summary>
        Public Function GetDocumentDependencies2(Document As String, Traverseflag As Boolean, Searchflag As Boolean, AddReadOnlyInfo As Boolean) As Object
            Dim oRefs As List(Of String) = ReadReferences(Document)
            If oRefs.Count = 0 Then Return Nothing
            Return oRefs.ToArray()
        End Function

        Public Function ReplaceReferencedDocument(ReferencingDocument As String, ReferencedDocument As String, NewReference As String) As Boolean
            Dim sText As String = ReadDocText(ReferencingDocument)
            Dim sNewLine As String = If(sText.Contains(vbCrLf), vbCrLf, vbLf)
            Dim sLines() As String = sText.Replace(vbCrLf, vbLf).Split(ControlChars.Lf)
            Dim bFound As Boolean = False
            For i As Integer = 0 To sLines.Length - 1
                If String.Compare(sLines(i).Trim(), ReferencedDocument, True) = 0 Then
                    sLines(i) = NewReference
                    bFound = True
                End If
            Next
            If Not bFound Then Return False
            Try
                File.WriteAllText(ReferencingDocument, String.Join(sNewLine, sLines), New UTF8Encoding(False))
            Catch ex As Exception
                Return False                    ' the container is open elsewhere or read-only
            End Try
            Return True
        End Function

        Public Function GetDocuments() As Object
            If moDocs.Count = 0 Then Return Nothing
            Return moDocs.ToArray()
        End Function

        Public Function CloseAllDocuments(IncludeUnsaved As Boolean) As Boolean
            ' IncludeUnsaved is ignored and nothing is saved or checked: every document is dropped
            ' from the open list. SolidWorks with IncludeUnsaved False leaves unsaved documents
            ' open.
            moDocs.Clear()
            Return True
        End Function

        ''' <summary>
        ''' Type, Options and Configuration are ignored, so every kind of document is read the same
        ''' way.
        ''' </summary>
        Public Function OpenDoc6(FileName As String, Type As Integer, Options As Integer, Configuration As String,
                                 ByRef Errors As Integer, ByRef Warnings As Integer) As ModelDoc2
            Warnings = 0
            Errors = 0
            Dim oDoc As ModelDoc2 = FindDoc(FileName)
            If oDoc IsNot Nothing Then Return oDoc
            If Not File.Exists(FileName) Then
                Errors = 2                      ' swFileNotFoundError
                Return Nothing
            End If
            oDoc = New ModelDoc2(FileName)
            If oDoc.FileReload() <> 0 Then
                Errors = 1                      ' swGenericError
                Return Nothing
            End If
            moDocs.Add(oDoc)
            Return oDoc
        End Function

        Public Sub CloseDoc(Name As String)
            Dim oDoc As ModelDoc2 = FindDoc(Name)
            If oDoc IsNot Nothing Then moDocs.Remove(oDoc)
        End Sub

        Private Function FindDoc(sPath As String) As ModelDoc2
            Return moDocs.Find(Function(o) String.Compare(o.GetPathName(), sPath, True) = 0)
        End Function

        ''' <summary>Whole text of a document; throws for a missing file or one holding a NUL byte.</summary>
        Friend Shared Function ReadDocText(sPath As String) As String
            If Not File.Exists(sPath) Then Throw New FileNotFoundException("Document not found", sPath)
            Dim sText As String = File.ReadAllText(sPath, Encoding.UTF8)
            If sText.IndexOf(ChrW(0)) >= 0 Then Throw New InvalidDataException("Damaged document: " & sPath)
            Return sText
        End Function

        Friend Shared Function ReadReferences(sPath As String) As List(Of String)
            Return ReferencesOf(ReadDocText(sPath))
        End Function

        Friend Shared Function ReferencesOf(sText As String) As List(Of String)
            Dim oRefs As New List(Of String)
            For Each sLine As String In sText.Split(New Char() {ControlChars.Cr, ControlChars.Lf})
                sLine = sLine.Trim()
                If sLine.Length > 0 AndAlso Not sLine.StartsWith("@") Then oRefs.Add(sLine)
            Next
            Return oRefs
        End Function

    End Class

    Public Class ModelDoc2

        Private ReadOnly msPath As String
        Private ReadOnly moNames As New List(Of String)
        Private ReadOnly moValues As New List(Of String)
        Private moRefs As New List(Of String)

        Friend Sub New(sPath As String)
            msPath = sPath
        End Sub

        Public Function GetPathName() As String
            Return msPath
        End Function

        Public Function FileReload() As Integer
            Dim sText As String
            Try
                sText = SldWorks.ReadDocText(msPath)
            Catch ex As Exception
                Return 1
            End Try
            moNames.Clear()
            moValues.Clear()
            For Each sLine As String In sText.Split(New Char() {ControlChars.Cr, ControlChars.Lf})
                Dim iEq As Integer = sLine.IndexOf("="c)
                If sLine.StartsWith("@") AndAlso iEq > 1 Then
                    moNames.Add(sLine.Substring(1, iEq - 1).Trim())
                    moValues.Add(sLine.Substring(iEq + 1))
                End If
            Next
            moRefs = SldWorks.ReferencesOf(sText)
            Return 0
        End Function

        Public Function Save3(Options As Integer, ByRef Errors As Integer, ByRef Warnings As Integer) As Boolean
            Errors = 0
            Warnings = 0
            Dim sb As New StringBuilder
            For i As Integer = 0 To moNames.Count - 1
                sb.Append("@").Append(moNames(i)).Append("=").Append(moValues(i)).Append(vbLf)
            Next
            For Each sRef As String In moRefs
                sb.Append(sRef).Append(vbLf)
            Next
            Try
                File.WriteAllText(msPath, sb.ToString(), New UTF8Encoding(False))
                Return True
            Catch ex As Exception
                Errors = 1
                Return False
            End Try
        End Function

        Public Function GetCustomInfoValue(Configuration As String, FieldName As String) As String
            Dim i As Integer = IndexOfName(FieldName)
            Return If(i < 0, "", moValues(i))
        End Function

        Public Function AddCustomInfo3(Configuration As String, FieldName As String, FieldType As Integer, FieldValue As String) As Boolean
            Dim i As Integer = IndexOfName(FieldName)
            If i < 0 Then
                moNames.Add(FieldName)
                moValues.Add(FieldValue)
            Else
                moValues(i) = FieldValue
            End If
            Return True
        End Function

        Public Function DeleteCustomInfo2(Configuration As String, FieldName As String) As Boolean
            Dim i As Integer = IndexOfName(FieldName)
            If i < 0 Then Return False
            moNames.RemoveAt(i)
            moValues.RemoveAt(i)
            Return True
        End Function

        Private Function IndexOfName(sName As String) As Integer
            Return moNames.FindIndex(Function(s) String.Compare(s, sName, True) = 0)
        End Function

    End Class

    Public Class PartDoc
    End Class

    Public Class AssemblyDoc
    End Class

    Public Class DrawingDoc
    End Class

End Namespace
