' Stand-in for the Microsoft Script Control (msscript.ocx, interop namespace MSScriptControl), which
' cannot be had on this platform. Written for this project from its only caller,
' VOBJClasses.Import.Parsing.Matches.EvaluateAlpha (VOBJClasses/src/Import/Parsing/Matches.vb),
' which sets Language = "VBScript" and calls Eval on an arithmetic formula such as "(255 * 0.5)".
' The evaluation itself is handed to System.Data.DataTable.Compute; the VBScript operators that
' DataTable expressions lack or treat differently are rewritten first (see VBScriptExpression).

Imports System.Data

Namespace MSScriptControl

    ''' <summary>The script engine as the caller declares it.</summary>
    Public Interface ScriptControl
        ''' <summary>Script language; only "VBScript" is understood.</summary>
        Property Language As String
        ''' <summary>Evaluates one VBScript expression and returns its value.</summary>
        Function Eval(ByVal Expression As String) As Object
    End Interface

    ''' <summary>The creatable engine (New ScriptControlClass()).</summary>
    Public Class ScriptControlClass
        Implements ScriptControl

        Private m_Language As String = ""

        Public Property Language As String Implements ScriptControl.Language
            Get
                Return m_Language
            End Get
            Set(ByVal value As String)
                m_Language = If(value, "")
            End Set
        End Property

        ''' <summary>
        ''' Evaluates an expression made of numbers, string literals, parentheses and the operators
        ''' ^, unary - and +, *, /, \, Mod, +, - and &amp;, with VBScript's precedence. An undeclared
        ''' name is Empty, as in VBScript without Option Explicit, and counts as 0. Anything else
        ''' (comparisons, function calls) throws, as a script error would.
        ''' </summary>
        Public Function Eval(ByVal Expression As String) As Object Implements ScriptControl.Eval
            If Not String.Equals(m_Language, "VBScript", StringComparison.OrdinalIgnoreCase) Then
                Throw New NotSupportedException("Script language '" & m_Language & "' is not supported; only VBScript is.")
            End If
            Dim translated As String = VBScriptExpression.Translate(If(Expression, ""))
            Return VBScriptExpression.Compute(translated)
        End Function
    End Class

End Namespace
