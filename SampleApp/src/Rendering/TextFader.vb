' Shows a one-off message whose text colour fades in, holds, then fades out. StartFader sets the
' text and starts the fade-in, and ProcessFader, called with a Graphics on every frame, steps a
' FadeIn, FadePause, FadeOut, Off state machine and draws the text. Both routines share the
' module-level fader variables.
Imports VOBJClasses

Namespace Rendering
<Serializable()> _
Friend Module TextFader
    Friend Sub StartFader(ByVal s As String)
        ' Interrupting a running fade resets colour and position, so the new text always fades in
        ' from cFadeFrom at step 0.
        If FadeDirection <> FaderDirection.Off Then
            FadeDirection = FaderDirection.Off
            cFadeCurrent = cFadeFrom
            iFaderPos = 0
            bMessageFader = False
        End If
        sFaderText = s
        bMessageFader = True
        FadeDirection = FaderDirection.FadeIn
    End Sub

    Friend Sub ProcessFader(ByRef g As Graphics)
        If bMessageFader Then
            ' Steps are gated by Environment.TickCount milliseconds, so fade speed follows
            ' m_FaderIntervall rather than the frame rate.
            If Environment.TickCount > m_FaderTimer Then

                m_FaderTimer = Environment.TickCount + m_FaderIntervall
                Select Case FadeDirection
                    Case FaderDirection.FadeIn
                        iFaderPos += 1
                        ' With iNumFadersteps = 10, step 5 passes a fraction of 0.5 to
                        ' ColorInterpolate.
                        cFadeCurrent = VectorMath.ColorInterpolate(cFadeFrom, cFadeTo, CSng(iFaderPos / iNumFadersteps))
                        If iFaderPos = iNumFadersteps Then
                            ' FaderPauseEnd is an absolute tick count, checked by the FadePause
                            ' case.
                            FaderPauseEnd = Environment.TickCount + FaderPause
                            FadeDirection = FaderDirection.FadePause
                        End If
                    Case FaderDirection.FadeOut
                        iFaderPos -= 1
                        cFadeCurrent = VectorMath.ColorInterpolate(cFadeFrom, cFadeTo, CSng(iFaderPos / iNumFadersteps))
                        If iFaderPos = 0 Then
                            FadeDirection = FaderDirection.Off
                            sFaderText = ""
                        End If
                    Case FaderDirection.FadePause
                        If Environment.TickCount > FaderPauseEnd Then
                            FadeDirection = FaderDirection.FadeOut
                        End If
                    Case FaderDirection.Off
                        ' This is reached one interval after fade-out finishes, and drawing stops
                        ' from the next call.
                        bMessageFader = False
                End Select
            End If
            ' Alpha stays at 255, so the fade comes only from interpolating RGB toward cFadeTo.
            Using fntFader As New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte)), brFader As New SolidBrush(Color.FromArgb(255, cFadeCurrent.R, cFadeCurrent.G, cFadeCurrent.B))
                g.DrawString(sFaderText, fntFader, brFader, 200, 435)
            End Using
            ' This is set on every active call, even when no step was taken.
            bChanged = True
        End If
    End Sub
End Module
End Namespace
