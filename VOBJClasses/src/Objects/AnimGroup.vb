' Turns up to three axis animations into per-tick movement for one point. PrepareRendering builds
' a 720-entry table of cosine-curve steps for each animated axis. Each AniProc call then advances
' every animated axis one tick and returns the three steps, times the scale factor, as a Vector3.
' PrepareRendering must run before AniProc, since stepping reads those tables. Per-axis counters
' live in AnimCfg fields that the helpers update ByRef.
Namespace Objects
<Serializable()>Public Class AnimGroup
    ''' <summary>
    ''' Per-axis state: AMatrix holds the step table, Pos is the current index, CurrPos counts ticks
    ''' and NextPos is the tick of the next step.
    ''' </summary>
    <Serializable()>Public Structure AnimCfg
        Dim Anim As Base.Anim
        Dim AMatrix() As Double
        Dim Pos As Integer
        Dim Delay As Integer
        Dim NextPos As Integer
        Dim CurrPos As Integer
        Dim hasAnim As Boolean
    End Structure

    Private m_Point As Integer
    Private m_AnimXCfg As AnimCfg
    Private m_AnimYCfg As AnimCfg
    Private m_AnimZCfg As AnimCfg
    Private m_ScaleFactor As Double
    Private m_HasAnim As Boolean

    Public Property ID() As Integer
        Get
            ID = m_Point
        End Get
        Set(ByVal value As Integer)
            m_Point = value
        End Set
    End Property

    Public Property ScaleFactor() As Double
        Get
            ScaleFactor = m_ScaleFactor
        End Get
        Set(ByVal value As Double)
            m_ScaleFactor = value
        End Set
    End Property

    Public Property AnimX() As AnimX
        Get
            AnimX = m_AnimXCfg.Anim
        End Get
        Set(ByVal value As AnimX)
            m_AnimXCfg.Anim = value
            m_AnimXCfg.hasAnim = False
            If value IsNot Nothing Then
                m_HasAnim = True
                m_AnimXCfg.hasAnim = True
            End If
        End Set
    End Property

    Public Property AnimY() As AnimY
        Get
            AnimY = m_AnimYCfg.Anim
        End Get
        Set(ByVal value As AnimY)
            m_AnimYCfg.Anim = value
            m_AnimYCfg.hasAnim = False
            If value IsNot Nothing Then
                m_HasAnim = True
                m_AnimYCfg.hasAnim = True
            End If
        End Set
    End Property

    Public Property AnimZ() As AnimZ
        Get
            AnimZ = m_AnimZCfg.Anim
        End Get
        Set(ByVal value As AnimZ)
            m_AnimZCfg.Anim = value
            m_AnimZCfg.hasAnim = False
            If value IsNot Nothing Then
                m_HasAnim = True
                m_AnimZCfg.hasAnim = True
            End If
        End Set
    End Property
    Public ReadOnly Property hasAnim() As Boolean
        Get
            hasAnim = m_HasAnim
        End Get
    End Property


    Public Sub New(Optional ByVal ID As Integer = 0, Optional ByRef AnimX As AnimX = Nothing, Optional ByRef AnimY As AnimY = Nothing, Optional ByRef AnimZ As AnimZ = Nothing)
        m_Point = ID
        m_HasAnim = False
        If AnimX IsNot Nothing Then
            m_AnimXCfg.Anim = AnimX
            m_AnimXCfg.hasAnim = True
            m_HasAnim = True
        Else
            m_AnimXCfg.Anim = Nothing
        End If
        If AnimY IsNot Nothing Then
            m_AnimYCfg.Anim = AnimY
            m_AnimYCfg.hasAnim = True
            m_HasAnim = True
        Else
            m_AnimYCfg.Anim = Nothing
        End If
        If AnimZ IsNot Nothing Then
            m_AnimZCfg.Anim = AnimZ
            m_AnimZCfg.hasAnim = True
            m_HasAnim = True
        Else
            m_AnimZCfg.Anim = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Resets every axis to its start. Until this or the ScaleFactor setter runs, m_ScaleFactor is
    ''' 0 and AniProc returns a zero vector.
    ''' </summary>
    Public Sub PrepareRendering(Optional ByVal ScaleFactor As Double = 1)
        PrepAnimRend(m_AnimXCfg)
        PrepAnimRend(m_AnimYCfg)
        PrepAnimRend(m_AnimZCfg)
        m_ScaleFactor = ScaleFactor
    End Sub

    Private Sub PrepAnimRend(ByRef ani As AnimCfg)
        Dim maxsize As Double = 1000.0
        Dim angle As Double = 0.0
        Dim Pos As Integer
        Dim realp As Integer
        Dim Poss As Integer
        Dim actsize(719) As Double
        Pos = 0
        Poss = 0

        If Not ani.hasAnim Then Return

        ani.CurrPos = 0
        ani.Pos = 0
        ' Add, rounded to Integer, is the number of idle ticks before the first step, so Delay 3
        ' gives three zero results first. A negative Add is never reached, because CurrPos starts
        ' at 0 and only rises.
        ani.Delay = ani.Anim.Add
        ani.NextPos = ani.Delay 'so that it doesn't trigger a new animproc at start
        ReDim ani.AMatrix(719)
        If ani.Anim.Start < 0 Then
            Poss = 720.0 - (ani.Anim.Start)
        Else
            Poss = ani.Anim.Start
        End If
        If Poss < 0 Then Poss = Math.Abs(Poss)
        If Poss > 720 Then Poss = 720 - (720 * CInt(Poss / 720))

        ' angle is raised before use, so samples fall at 0.5, 1 and so on up to 360 degrees of
        ' Size times cosine, and each entry is the drop from the previous sample. With Size 10,
        ' AMatrix(180) is 10cos(90°) minus 10cos(90.5°), about 0.087, the largest step.
        For i As Integer = Poss To Poss + 719
            angle += 0.5
            If angle > 360 Then angle -= 360
            Pos = i - Poss
            actsize(Pos) = ani.Anim.Size * Math.Cos(angle / 180 * Math.PI)
            If Pos = 0 Then
                ani.AMatrix(Pos) = 0
            Else
                ani.AMatrix(Pos) = actsize(Pos - 1) - actsize(Pos)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns 0 while waiting or for an unanimated axis. Once the delay has passed, CurrPos and
    ''' NextPos rise together, so every later call takes a step.
    ''' </summary>
    Private Function ProcAxis(ByRef ani As AnimCfg) As Double
        ProcAxis = 0
        If ani.hasAnim Then
            If ani.CurrPos = ani.NextPos Then
                ani.Pos += 1
                ' Wrapping zeroes both counters, so this call returns AMatrix(0), which is 0, and
                ' the next call steps to index 1 without repeating the delay.
                If ani.Pos = 720 Then
                    ani.Pos = 0
                    ani.CurrPos = 0
                    ani.NextPos = 0
                End If
                ProcAxis = ani.AMatrix(ani.Pos)
                ani.NextPos += 1
            End If
            ani.CurrPos += 1
        End If
    End Function

    ''' <summary>
    ''' The three deltas are scaled by m_ScaleFactor and narrowed to Single.
    ''' </summary>
    Public Function AniProc() As Microsoft.DirectX.Vector3
        Return New Microsoft.DirectX.Vector3(0, 0, 0) With {.X = CSng(ProcAxis(m_AnimXCfg) * m_ScaleFactor), .Y = CSng(ProcAxis(m_AnimYCfg) * m_ScaleFactor), .Z = CSng(ProcAxis(m_AnimZCfg) * m_ScaleFactor)}
    End Function

    Public Sub Destroy()

        m_AnimXCfg.AMatrix = Nothing
        m_AnimYCfg.AMatrix = Nothing
        m_AnimZCfg.AMatrix = Nothing
        m_AnimXCfg.Anim = Nothing
        m_AnimYCfg.Anim = Nothing
        m_AnimZCfg.Anim = Nothing

    End Sub

End Class
End Namespace
