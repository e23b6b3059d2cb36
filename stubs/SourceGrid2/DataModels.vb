' Stand-in for SourceGrid2 (a WinForms grid library that cannot be had here), written for this
' project from its callers in SampleApp (VOBJRawEdit*.vb): the data models (editors) of the
' cells. A model checks what the user types against its IValidator limits and converts it to the
' cell's value type; EditorComboBox offers a fixed list of values, shown through a ValueMapping
' when one is bound to it.

Imports System.Globalization
Imports SourceLibrary.ComponentModel.Validator

Namespace SourceGrid2.DataModels

    ''' <summary>The editor of a cell. A cell whose DataModel is Nothing is read-only.</summary>
    Public Interface IDataModel
        Inherits IValidator
    End Interface

    ''' <summary>What the grid's data models share: limits, conversion and the display text.</summary>
    Public MustInherit Class DataModelBase
        Implements IDataModel

        Private ReadOnly m_ValueType As Type

        Protected Sub New(ByVal valueType As Type)
            m_ValueType = valueType
        End Sub

        Public Property MinimumValue As Object Implements IValidator.MinimumValue
        Public Property MaximumValue As Object Implements IValidator.MaximumValue
        Public Property DefaultValue As Object Implements IValidator.DefaultValue
        Public Property AllowNull As Boolean = True Implements IValidator.AllowNull

        Friend ReadOnly Property ValueType As Type
            Get
                Return m_ValueType
            End Get
        End Property

        ''' <summary>Set by ValueMapping.BindValidator.</summary>
        Friend Property Mapping As ValueMapping

        ''' <summary>The text shown for a value.</summary>
        Friend Function DisplayText(ByVal value As Object) As String
            Dim shown As String = Nothing
            If Mapping IsNot Nothing AndAlso Mapping.TryGetDisplay(value, shown) Then Return shown
            Return FormatValue(value)
        End Function

        ''' <summary>
        ''' Turns what the user entered into a value of targetType (the model's own type when
        ''' targetType is Nothing) and checks it. Returns False with a message when it is not valid.
        ''' </summary>
        Friend Function TryParse(ByVal text As String, ByVal targetType As Type, ByRef result As Object, ByRef message As String) As Boolean
            If targetType Is Nothing Then targetType = m_ValueType
            text = If(text, "").Trim()
            result = Nothing
            message = ""

            If text = "" Then
                If AllowNull Then Return True
                If DefaultValue Is Nothing Then
                    message = "A value is required."
                    Return False
                End If
                If Not TryConvert(DefaultValue, targetType, result) Then
                    message = "The default value cannot be used here."
                    Return False
                End If
                Return True
            End If

            Dim mapped As Object = Nothing
            If Mapping IsNot Nothing AndAlso Mapping.TryGetValue(text, mapped) Then
                If Not TryConvert(mapped, targetType, result) Then
                    message = "'" & text & "' is not a valid value."
                    Return False
                End If
            ElseIf Not TryConvert(text, targetType, result) Then
                message = "'" & text & "' is not a valid " & If(targetType Is Nothing, "value", TypeLabel(targetType)) & "."
                Return False
            End If

            If Not CheckAllowed(result, message) Then Return False

            If MinimumValue IsNot Nothing AndAlso Compare(result, MinimumValue) < 0 Then
                message = "The value must be at least " & FormatValue(MinimumValue) & "."
                Return False
            End If
            If MaximumValue IsNot Nothing AndAlso Compare(result, MaximumValue) > 0 Then
                message = "The value must be at most " & FormatValue(MaximumValue) & "."
                Return False
            End If
            Return True
        End Function

        ''' <summary>Further checks of a converted value (EditorComboBox: the fixed list).</summary>
        Friend Overridable Function CheckAllowed(ByVal value As Object, ByRef message As String) As Boolean
            Return True
        End Function

#Region "Conversion helpers"
        Friend Shared Function FormatValue(ByVal value As Object) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return ""
            Return Convert.ToString(value, CultureInfo.CurrentCulture)
        End Function

        Private Shared Function TypeLabel(ByVal t As Type) As String
            If IsWholeNumberType(t) Then Return "whole number"
            If t Is GetType(Double) OrElse t Is GetType(Single) OrElse t Is GetType(Decimal) Then Return "number"
            Return t.Name
        End Function

        Private Shared Function IsWholeNumberType(ByVal t As Type) As Boolean
            Select Case Type.GetTypeCode(t)
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32, TypeCode.Int64, TypeCode.UInt64
                    Return True
            End Select
            Return False
        End Function

        ''' <summary>
        ''' Converts a value to type t. Text is read in the current culture, then the invariant one;
        ''' text for a whole-number type must be a whole number ("3" or "3.0", not "3.5").
        ''' </summary>
        Friend Shared Function TryConvert(ByVal value As Object, ByVal t As Type, ByRef result As Object) As Boolean
            result = value
            If value Is Nothing OrElse t Is Nothing OrElse t Is GetType(Object) OrElse t.IsInstanceOfType(value) Then Return True
            If TypeOf value Is String Then
                Dim s As String = CStr(value).Trim()
                If t Is GetType(String) Then
                    result = s
                    Return True
                End If
                If IsWholeNumberType(t) Then
                    Dim d As Double
                    If Not Double.TryParse(s, NumberStyles.Float Or NumberStyles.AllowThousands, CultureInfo.CurrentCulture, d) AndAlso
                       Not Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return False
                    If d <> Math.Floor(d) Then Return False
                    Try
                        result = Convert.ChangeType(d, t, CultureInfo.InvariantCulture)
                        Return True
                    Catch ex As OverflowException
                        Return False
                    End Try
                End If
                For Each culture As CultureInfo In {CultureInfo.CurrentCulture, CultureInfo.InvariantCulture}
                    Try
                        result = Convert.ChangeType(s, t, culture)
                        Return True
                    Catch ex As FormatException
                    Catch ex As InvalidCastException
                        Exit For
                    Catch ex As OverflowException
                        Exit For
                    End Try
                Next
                result = value
                Return False
            End If
            Try
                result = Convert.ChangeType(value, t, CultureInfo.CurrentCulture)
                Return True
            Catch ex As InvalidCastException
            Catch ex As FormatException
            Catch ex As OverflowException
            End Try
            result = value
            Return False
        End Function

        ''' <summary>Compares a value with a limit, the limit taken in the value's type.</summary>
        Private Shared Function Compare(ByVal value As Object, ByVal limit As Object) As Integer
            Dim l As Object = Nothing
            If Not TryConvert(limit, value.GetType(), l) OrElse Not TypeOf value Is IComparable Then
                ' A limit of another kind: compare both as numbers when possible.
                Try
                    Return Convert.ToDouble(value, CultureInfo.CurrentCulture).CompareTo(Convert.ToDouble(limit, CultureInfo.CurrentCulture))
                Catch ex As Exception
                    Return 0
                End Try
            End If
            Return CType(value, IComparable).CompareTo(l)
        End Function

        ''' <summary>Equal values, also across numeric types (0 equals 0.0).</summary>
        Friend Shared Function ValuesEqual(ByVal a As Object, ByVal b As Object) As Boolean
            If a Is Nothing OrElse b Is Nothing Then Return a Is Nothing AndAlso b Is Nothing
            If a.Equals(b) Then Return True
            If IsNumber(a) AndAlso IsNumber(b) Then
                Return Convert.ToDouble(a, CultureInfo.InvariantCulture) = Convert.ToDouble(b, CultureInfo.InvariantCulture)
            End If
            Return False
        End Function

        Private Shared Function IsNumber(ByVal v As Object) As Boolean
            Select Case Type.GetTypeCode(v.GetType())
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return True
            End Select
            Return False
        End Function
#End Region

    End Class

    ''' <summary>A plain text editor for one value type (Utility.CreateDataModel).</summary>
    Friend NotInheritable Class EditorTextBox
        Inherits DataModelBase

        Public Sub New(ByVal valueType As Type)
            MyBase.New(valueType)
        End Sub
    End Class

    ''' <summary>
    ''' A drop-down list of StandardValues. With StandardValuesExclusive only those values are
    ''' accepted. The list shows each value's string from a bound ValueMapping, if any.
    ''' </summary>
    Public Class EditorComboBox
        Inherits DataModelBase

        Public Sub New(ByVal valueType As Type)
            MyBase.New(valueType)
        End Sub

        Public Sub New(ByVal valueType As Type, ByVal standardValues As ICollection, ByVal standardValuesExclusive As Boolean)
            MyBase.New(valueType)
            Me.StandardValues = standardValues
            Me.StandardValuesExclusive = standardValuesExclusive
        End Sub

        Public Property StandardValues As ICollection
        Public Property StandardValuesExclusive As Boolean
        ''' <summary>Kept; the drop-down list accepts only its own entries anyway.</summary>
        Public Property AllowStringConversion As Boolean = True

        ''' <summary>The strings the drop-down list offers, in the order of StandardValues.</summary>
        Friend Function DisplayItems() As List(Of String)
            Dim items As New List(Of String)
            If StandardValues IsNot Nothing Then
                For Each v As Object In StandardValues
                    Dim s As String = DisplayText(v)
                    If Not items.Contains(s) Then items.Add(s)
                Next
            End If
            Return items
        End Function

        Friend Overrides Function CheckAllowed(ByVal value As Object, ByRef message As String) As Boolean
            If Not StandardValuesExclusive OrElse StandardValues Is Nothing OrElse value Is Nothing Then Return True
            For Each v As Object In StandardValues
                If ValuesEqual(value, v) Then Return True
            Next
            message = "'" & DisplayText(value) & "' is not one of the allowed values."
            Return False
        End Function
    End Class

End Namespace

Namespace SourceGrid2

    Public NotInheritable Class Utility
        Private Sub New()
        End Sub

        ''' <summary>A text editor (data model) for values of the given type.</summary>
        Public Shared Function CreateDataModel(ByVal valueType As Type) As DataModels.IDataModel
            Return New DataModels.EditorTextBox(valueType)
        End Function
    End Class

End Namespace
