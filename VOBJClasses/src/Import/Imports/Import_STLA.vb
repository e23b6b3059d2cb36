' Reads ASCII stereolithography text into a list of VOBJ mesh objects. Import first runs the
' isFormat keyword check on the import data, then strips # comments, cleans the text and walks it
' line by line. Each solid line starts a new object, each vertex line adds a point and records its
' index, and each endloop line turns the recorded indices into one polygon. A finished object is
' added to the list when the next solid or an endsolid line arrives, or when the text ends. A
' non-empty list is handed to the base class for defaults and post-processing, and the base
' class's list is returned.
Imports System.text.regularExpressions
Imports VOBJClasses.BaseDefs
Imports VOBJClasses.Structures
Imports VOBJClasses.Support
Imports VOBJClasses.Import.Parsing
Imports VOBJClasses.Import.Definitions
Imports VOBJClasses.Objects

Namespace Import.Imports
   <Serializable(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Public Class Import_STLA
      Inherits ImportBase

#Region "Private VARS"
      ''' <summary>
      ''' Defaults of the latest Import call; they supply the data, file name, colour and alpha, and
      ''' are passed to SetDefaults before post-processing.
      ''' </summary>
      <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private m_Defaults As ImportDefaults
      ''' <summary>
      ''' A successful isFormat check sets this to True, and only the constructor and the start of
      ''' Import clear it, so isFormat with an empty argument reports the last match.
      ''' </summary>
      <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private m_isFormat As Boolean
#End Region 'Private VARS
#Region "Properties"

      Public Overrides ReadOnly Property FormatName() As String
         Get
            Return "Stereolithography ASCII"
         End Get
      End Property


      Public Overrides ReadOnly Property Extensions() As String
         Get
            Return "STL|STLA"
         End Get
      End Property


      Public Overrides ReadOnly Property Myself() As ImportBase
         Get
            Return Me
         End Get
      End Property


      Public Overrides ReadOnly Property VOBJList() As VOBJClasses.Lists.VOBJList
         Get
            Return m_VOBJList
         End Get
      End Property


      Public Overrides ReadOnly Property isBinary() As Boolean
         Get
            Return False
         End Get
      End Property

      Public Overrides ReadOnly Property Priority() As Integer
         Get
            Return 100
         End Get
      End Property

      ''' <summary>
      ''' Returns FormatName when the text looks like ASCII STL, otherwise Nothing; with no argument
      ''' it answers from m_isFormat without testing anything.
      ''' </summary>
      Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
         Get
            Dim _res As Boolean = False
            Dim _formatname As String = FormatName
            If str = "" Then
               _res = m_isFormat
            Else  ' quick check for possible format
               ' The search ignores case, and because "endfacet" contains "facet" and "endsolid"
               ' contains "solid", text passes whenever both end keywords appear anywhere in it.
               If InStr(str, "facet", CompareMethod.Text) > 0 And InStr(str, "endfacet", CompareMethod.Text) > 0 And InStr(str, "solid", CompareMethod.Text) > 0 And InStr(str, "endsolid", CompareMethod.Text) > 0 Then _res = True
            End If
            If _res Then
               m_isFormat = True
               Return _formatname
            End If
            Return Nothing
         End Get
      End Property
#End Region 'Properties
#Region "NEW Methods"

      ''' <summary>
      ''' Starts with no remembered format match and an empty list; objDev gets the nested
      ''' Definition.
      ''' </summary>
      Public Sub New()
         m_isFormat = False
         objDev = New Definition
         m_VOBJList = New VOBJClasses.Lists.VOBJList
      End Sub
#End Region 'NEW Methods
#Region "Import"

      ''' <summary>
      ''' Returns Nothing when the data fails the format check, an empty list when no object got a
      ''' vertex, and otherwise the post-processed list.
      ''' </summary>
      Public Overrides Function Import(ByVal Def As ImportDefaults) As VOBJClasses.Lists.VOBJList

         m_Defaults = Def
         m_isFormat = False
         ' m_isFormat is cleared first, so a match from an earlier call does not let this import
         ' run.
         If isFormat(m_Defaults.ImportData) IsNot Nothing Then m_isFormat = True

         If m_isFormat Then
             m_VOBJList = New VOBJClasses.Lists.VOBJList
            Dim LINE() As String
            Dim _lTemp() As String
            Dim numVertices As Integer
            'loop over lines of SLT file
            Dim _lineCnt As Integer

            Dim _loopactive As Boolean
            Dim ln As String = ""
            Dim lln As String
            Dim _vertCnt As Integer
            Dim _polyCnt As Integer
            Dim _PolyCorners As Integer
            Dim _vertCounter As Integer

            Dim _VOBJ As VOBJClasses.Objects.VOBJ = Nothing
            Dim facet As String
            Dim aa As String
            Dim _foundVect As Boolean
            Dim _workColorGeneral As VOBJClasses.Objects.VColor
            Dim _tmpv As Objects.VVertex
            Dim _tmpPoly As Objects.Anypolygon
            _vertCnt = 0
            _polyCnt = 0
            'vobj number counter
            _vertCounter = 1
            _loopactive = True
            numVertices = 0
            ' This is only the starting colour; each solid replaces it with a fresh one, so every
            ' object owns its colour and its polygons share it.
            _workColorGeneral = New Objects.VColor(1, Def.Color, "")
            _workColorGeneral.Alpha = Def.Alpha
            _foundVect = False
            _PolyCorners = 0
            aa = ""
            facet = Def.ImportData
            facet = StringFn.CommentStripper(facet, "#", "", "")
            facet = StringFn.GeneralCleanUp(facet)
            ' Lines are split only on CRLF; text without CRLF becomes a single empty entry and
            ' yields no objects.
            If InStr(facet, vbCrLf, CompareMethod.Text) > 0 Then
               LINE = Split(facet, vbCrLf)
            Else
               ReDim LINE(0)
            End If
            _loopactive = True
            _foundVect = False
            ' Text with fewer than six lines is not parsed at all; one facet inside a solid
            ' already takes nine lines.
            If UBound(LINE) > 4 Then
               For _lineCnt = 0 To UBound(LINE)
                  ln = Trim(LINE(_lineCnt))
                  ' _foundVect lets each line enter at most one keyword branch; facet, endfacet
                  ' and other lines match none, so facet normals are never read.
                  _foundVect = False
                  If ln <> "" Then
                     _foundVect = False
                     lln = Trim(LCase(ln))
                     ' Keywords are tested on the lowercased line, but names and coordinates are
                     ' taken from the original-case line ln.
                     If Left(lln, 8) = "endsolid" And _foundVect = False Then
                        _foundVect = True
                        'process current _vobj 
                        If _vertCnt > 0 Then
                           ' An unnamed solid gets the file name plus its 1-based position, e.g.
                           ' part.stl with two objects already stored gives part3.
                           If _VOBJ.Name = "" Then _VOBJ.Name = IO.Path.GetFileNameWithoutExtension(Def.ImportFileName) & (m_VOBJList.Count + 1)
                           m_VOBJList.Add(_VOBJ)
                           _vertCounter = _vertCounter + _vertCnt
                           _vertCnt = 0
                           _polyCnt = 0
                        End If
                     End If 'Left(lln, 8) = "endsolid" And _foundVect = False
                     If Left(lln, 5) = "solid" And _foundVect = False Then
                        ' Whatever follows the keyword becomes the object name, and it may be
                        ' empty.
                        ln = Trim(Right(ln, Len(ln) - 5))
                        _foundVect = True
                        'process current _vobj 
                        If _vertCnt > 0 Then
                           If _VOBJ.Name = "" Then _VOBJ.Name = IO.Path.GetFileNameWithoutExtension(Def.ImportFileName) & (m_VOBJList.Count + 1)
                           m_VOBJList.Add(_VOBJ)
                           _vertCounter = _vertCounter + _vertCnt
                           _vertCnt = 0
                           _polyCnt = 0
                        End If
                        _VOBJ = New VOBJClasses.Objects.VOBJ
                        With _VOBJ
                           .VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
                           .FX = "Vector"
                           .Name = ln
                        End With
                        _workColorGeneral = New Objects.VColor(1, Def.Color, "")
                        _workColorGeneral.Alpha = Def.Alpha
                        _VOBJ.Colors.AddByRef(_workColorGeneral)
                     End If 'Left(lln, 5) = "solid" And _foundVect = False 
                     ' A new loop clears the index list and the corner count, so each polygon
                     ' holds only its own corners.
                     If Left(lln, 10) = "outer loop" And _foundVect = False Then
                        _foundVect = True
                        _loopactive = True
                        aa = ""
                        _PolyCorners = 0
                     End If ' Left(lln, 10) = "outer loop" And _foundVect = False 

                     If Left(lln, 6) = "vertex" And _foundVect = False Then
                        ln = Trim(Right(ln, Len(ln) - 6))
                        _foundVect = True
                        _lTemp = Split(ln, " ")
                        ' The coordinates must split on single spaces into exactly three parts;
                        ' any other vertex line adds no point.
                        If UBound(_lTemp) = 2 Then
                           ' The pattern captures three signed decimal numbers with optional
                           ' exponents as VERTX, VERTY and VERTZ, skipping spaces, commas, letters
                           ' and colons between them.
                           _tmpv = ImportFunctions.VertexParser(ln, "[\s|,|a-zA-Z:]*(?'VERTX'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)[\s|,|a-zA-Z:]*(?'VERTY'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)[\s|,|a-zA-Z:]*(?'VERTZ'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)")
                           If _tmpv IsNot Nothing Then
                              ' IDs are zero-based and restart for each object, because _vertCnt
                              ' is reset whenever an object is closed.
                              _tmpv.ID = _vertCnt
                              _VOBJ.Points.AddByRef(_tmpv)
                              _vertCnt = _vertCnt + 1

                              ' The index appended is the ID of the stored point found by a
                              ' coordinate lookup, not necessarily the ID just assigned.
                              aa = aa & _VOBJ.Points.ItemByCoords(_tmpv).ID & ","
                              _PolyCorners = _PolyCorners + 1
                           End If
                        End If
                     End If 'Left(lln, 6) = "vertex" And _foundVect = False 

                     If Left(lln, 7) = "endloop" And _foundVect = False Then
                        _foundVect = True
                        _loopactive = False
                        ' A loop with no accepted vertex leaves aa empty and produces no polygon.
                        If Right(aa, 1) = "," Then
                           aa = Left(aa, Len(aa) - 1)
                           ' Example: vertices 0, 1 and 2 give "0,1,2" with three corners; the
                           ' pattern pulls each integer out of the list, and the highest index so
                           ' far, _vertCnt - 1, is passed along with it.
                           _tmpPoly = ImportFunctions.PolyParser(aa, _VOBJ.Points, _vertCnt - 1, 0, False, _PolyCorners, False, False, "(?:^|[\s|,|:|;|=])([-]?\d+)/*\d*/*\d*")
                           If _tmpPoly IsNot Nothing Then
                              ' Polygon IDs count up within the current object, and every polygon
                              ' takes the object's working colour and that colour's alpha.
                              _tmpPoly.ID = _polyCnt
                              _tmpPoly.Color = _workColorGeneral
                              _tmpPoly.Alpha = _workColorGeneral.Alpha
                              _VOBJ.AnyPolygons.Add(_tmpPoly)
                              _polyCnt = _polyCnt + 1
                           End If
                        End If
                     End If 'Left(lln, 7) = "endloop" And _foundVect = False
                  End If
               Next
            End If

            ' This closes the last object when the text ends without endsolid; after an endsolid
            ' the counter is already zero, so no object is added twice.
            If _vertCnt > 0 Then
               If _VOBJ.Name = "" Then _VOBJ.Name = IO.Path.GetFileNameWithoutExtension(Def.ImportFileName) & (m_VOBJList.Count + 1)
               m_VOBJList.Add(_VOBJ)
               _vertCounter = _vertCounter + _vertCnt
               _vertCnt = 0
               _polyCnt = 0
            End If

            If m_VOBJList.Count > 0 Then
               SetVOBJList(m_VOBJList)
               SetDefaults(m_Defaults)
               PostProcessing()
               ' Post-processing works on the base class list, so that list replaces the local one
               ' and is what callers receive.
               m_VOBJList = MyBase.VOBJList
               sysMessages.AddInfo("File processing done.")
            Else
               sysMessages.AddInfo("File processing done. But no Data found.")
            End If
         Else
            m_VOBJList = Nothing
         End If
         Return m_VOBJList
      End Function

#End Region 'Import

      ''' <summary>
      ''' This definition is assigned to objDev in the constructor and marks the format as
      ''' sectioned.
      ''' </summary>
      <Serializable(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
      Friend Class Definition
         Inherits Structures.InputFormatDefinition
         Public Sub New()
            FormatType = Enums.FormatType.Sectioned
         End Sub
      End Class
   End Class
End Namespace
