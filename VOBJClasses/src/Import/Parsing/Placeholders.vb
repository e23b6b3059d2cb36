' Builds a fixed table of named regular-expression fragments that parsers look up by number to
' pull single values out of lines of an object file. The outer class fills a list in its
' constructor and then exposes it through index-based read-only properties. Each entry is a small
' mutable record holding an ID, a short code, a descriptive name and a pattern. Lookups go by list
' position, so an entry's stored ID matches its index only because the entries are added in
' ascending order from zero.
Namespace Import.Parsing
    'This is the central matches parsing definition collection...
    <Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Class Placeholders
        'holds an assembly of matches parsers...the parser is a parsing string using a 
        'using internal names derived from RegEx ' (?<ItemName>...) in order to extract a matches for particular 
        'items	.  'Items will be of two baseic types.
        ' 1. Sections (Tags, Vertex, SurfaceNumber, Texture, Uvs, name of a sub object
        ' 2. Properties the relate to the Sections themselves like name or UID

        'A collection of objects and methods to identify and parse an obj file
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_PlaceHolders As New List(Of PlaceHolder)

        ''' <summary>
        ''' Adds 24 entries, IDs 0 to 23, in ascending order so that each entry's position in the
        ''' list equals its ID. Inserting or reordering a line here shifts every later lookup by
        ''' number.
        ''' </summary>
        Sub New()
            m_PlaceHolders.Add(New PlaceHolder(0, "NullV", "Null Value", ""))
            ' Count placeholders accept only unsigned runs of digits, such as "120"; a sign or a
            ' decimal point is not part of the match.
            m_PlaceHolders.Add(New PlaceHolder(1, "GVCNT", "Global Vertex Count ", "\d+"))
            m_PlaceHolders.Add(New PlaceHolder(2, "GPCNT", "Global Poly Count", "\d+"))
            ' Object names may contain word characters, whitespace, dots and hyphens, so "Body
            ' Part-1.2" matches whole, while a character such as a slash ends the match.
            m_PlaceHolders.Add(New PlaceHolder(3, "ONAME", "Object Name", "[\w\s\d\.\-_]+"))
            ' Signed decimal with an optional exponent: "-1.5e3", "+.25" and "7" all match. The X,
            ' Y and Z entries share the same expression.
            m_PlaceHolders.Add(New PlaceHolder(4, "VERTX", "Vertex X", "[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?"))
            m_PlaceHolders.Add(New PlaceHolder(5, "VERTY", "Vertex Y", "[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?"))
            m_PlaceHolders.Add(New PlaceHolder(6, "VERTZ", "Vertex Z", "[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?"))
            m_PlaceHolders.Add(New PlaceHolder(7, "POLY1", "Poly ID 1", "[-]?\d+"))
            m_PlaceHolders.Add(New PlaceHolder(8, "POLY2", "Poly ID 2", "[-]?\d+"))
            m_PlaceHolders.Add(New PlaceHolder(9, "POLY3", "Poly ID 3", "[-]?\d+"))
            m_PlaceHolders.Add(New PlaceHolder(10, "POLY4", "Poly ID 4", "[-]?\d+"))
            m_PlaceHolders.Add(New PlaceHolder(11, "POLYN", "Poly ID N", "[-]?\d+"))
            m_PlaceHolders.Add(New PlaceHolder(12, "PLCNT", "PolyPoint Count", "\d+"))
            ' Alternatives are tried left to right, so the three-digit forms come before the two-
            ' and one-digit ones. For example, "200" matches through 2[0-4]\d and "7" through the
            ' final \d. The integer color channels reuse this expression.
            m_PlaceHolders.Add(New PlaceHolder(13, "ALPHI", "Alpha Trans 0-255", "2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d"))
            ' Unsigned float whose integer part uses only the digits 0 and 1, so "0.75", "1." and
            ' ".5" all match. The float color channels reuse this expression.
            m_PlaceHolders.Add(New PlaceHolder(14, "ALPHD", "Alpha Trans Float", "(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b)"))
            m_PlaceHolders.Add(New PlaceHolder(15, "COLID", "Color ID", "\d+"))
            m_PlaceHolders.Add(New PlaceHolder(16, "COLRI", "Color 0-255 Red", "2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d"))
            m_PlaceHolders.Add(New PlaceHolder(17, "COLGI", "Color 0-255 Green", "2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d"))
            m_PlaceHolders.Add(New PlaceHolder(18, "COLBI", "Color 0-255 Blue", "2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d"))
            m_PlaceHolders.Add(New PlaceHolder(19, "COLRD", "Color Float Red", "(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b)"))
            m_PlaceHolders.Add(New PlaceHolder(20, "COLGD", "Color Float Green", "(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b)"))
            m_PlaceHolders.Add(New PlaceHolder(21, "COLBD", "Color Float Blue", "(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b)"))
            ' Needs a 0x or 0X prefix followed by exactly six hex digits between word boundaries,
            ' so "0xFFA0B1" matches but a seven-digit run does not. The next entry is the same
            ' with three digits.
            m_PlaceHolders.Add(New PlaceHolder(22, "COLX6", "Color Hex 6Byte", "\b0[xX][0-9a-fA-F]{6}\b"))
            m_PlaceHolders.Add(New PlaceHolder(23, "COLX3", "Color Hex 3Byte", "\b0[xX][0-9a-fA-F]{3}\b"))
        End Sub

        ''' <summary>
        ''' Default property, so an instance can be indexed directly to get a pattern. ID is a list
        ''' position, and an out-of-range value makes the List indexer throw
        ''' ArgumentOutOfRangeException.
        ''' </summary>
        Default Public ReadOnly Property RegExPat(ByVal ID As Integer) As String
            Get
                Return m_PlaceHolders(ID).Pattern
            End Get
        End Property

        ''' <summary>
        ''' Returns the descriptive text, such as "Object Name" for ID 3, while Code returns the
        ''' five-letter key such as "ONAME".
        ''' </summary>
        Public ReadOnly Property Name(ByVal ID As Integer) As String
            Get
                Return m_PlaceHolders(ID).Name
            End Get
        End Property

        Public ReadOnly Property Code(ByVal ID As Integer) As String
            Get
                Return m_PlaceHolders(ID).Code
            End Get
        End Property


        ''' <summary>
        ''' Returns the live list rather than a copy, so adding, removing or reordering through it
        ''' changes what every index-based property returns.
        ''' </summary>
        Public ReadOnly Property Items() As List(Of PlaceHolder)
            Get
                Return m_PlaceHolders
            End Get
        End Property

        Public ReadOnly Property Item(ByVal ID As Integer) As PlaceHolder
            Get
                Return m_PlaceHolders(ID)
            End Get
        End Property

        Public ReadOnly Property count() As Integer
            Get
                Return m_PlaceHolders.Count
            End Get
        End Property

        ''' <summary>
        ''' Plain mutable record for one placeholder. Its setters are public, so edits made through
        ''' Item or Items change the shared table.
        ''' </summary>
        <Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
        Public Class PlaceHolder
            <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
            Private m_ID As Integer
            <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
            Private m_Code As String
            <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
            Private m_Name As String
            <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
            Private m_Pattern As String

            Sub New(Optional ByVal ID As Integer = 0, Optional ByVal Code As String = "NULLV", _
                                    Optional ByVal Name As String = "Empty", _
                                    Optional ByVal Pattern As String = "")
                m_ID = ID
                m_Code = Code
                m_Name = Name
                m_Pattern = Pattern
            End Sub
            Public Property ID() As Integer
                Get
                    Return m_ID
                End Get
                Set(ByVal value As Integer)
                    m_ID = value
                End Set
            End Property

            Public Property Code() As String
                Get
                    Return m_Code
                End Get
                Set(ByVal value As String)
                    m_Code = value
                End Set
            End Property

            Public Property Name() As String
                Get
                    Return m_Name
                End Get
                Set(ByVal value As String)
                    m_Name = value
                End Set
            End Property

            Public Property Pattern() As String
                Get
                    Return m_Pattern
                End Get
                Set(ByVal value As String)
                    m_Pattern = value
                End Set
            End Property
        End Class

    End Class
End Namespace
