''' <summary>
''' Class that creates the contorl for QT
''' </summary>
Public Class QTControlCreator

    '5.0
    ''' <summary>
    ''' Create the QTControl
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CreateAxQTControl() As AxQTOControlLib.AxQTControl
        ' Any failure while building the control is caught, and Nothing is returned, so callers
        ' must check for Nothing.
        Try
            ' The saved control state is read from the resources of KNMediaPlayer under the key
            ' "_AxQTControl.OcxState".
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KNMediaPlayer))
            Dim m_AxQTControl As AxQTOControlLib.AxQTControl = New AxQTOControlLib.AxQTControl
            ' BeginInit and EndInit surround the property assignments so the control applies them,
            ' including OcxState, as one batch.
            CType(m_AxQTControl, System.ComponentModel.ISupportInitialize).BeginInit()
            With m_AxQTControl
                .Enabled = True
                .Location = New System.Drawing.Point(0, 0)
                .Name = "_AxQTControl"
                .OcxState = CType(resources.GetObject("_AxQTControl.OcxState"), System.Windows.Forms.AxHost.State)
                ' Placed at 0,0 with a fixed 192 by 192 size.
                .Size = New System.Drawing.Size(192, 192)
                .TabIndex = 0
            End With
            CType(m_AxQTControl, System.ComponentModel.ISupportInitialize).EndInit()

            Return m_AxQTControl
        Catch
            Return Nothing
        End Try
    End Function

End Class
