Option Strict Off
Option Explicit On

Public Class frmLogDetail

    ''' <summary>
    ''' The entry on screen; Previous and Next replace it with whatever the parent viewer returns,
    ''' so the form keeps no list position of its own.
    ''' </summary>
    Private _uLogInfo As LogInformationType
    ''' <summary>
    ''' Must be set before Previous or Next is clicked, because both handlers call it directly and a
    ''' Nothing value ends in the error box instead of a move.
    ''' </summary>
    Private _frmParentObject As frmLogViewer

    ''' <summary>
    ''' The entry shown when the form opens.
    ''' </summary>
    Property LogInfo() As LogInformationType
        Get
            Return _uLogInfo
        End Get
        Set(ByVal Value As LogInformationType)
            _uLogInfo = Value
        End Set
    End Property

    ''' <summary>
    ''' The viewer whose list Previous and Next walk through.
    ''' </summary>
    Property frmParentObject() As frmLogViewer
        Get
            Return _frmParentObject
        End Get
        Set(ByVal Value As frmLogViewer)
            _frmParentObject = Value
        End Set
    End Property

    ''' <summary>
    ''' Previous is newer and Next is older, so Previous stops at FirstLog and Next at LastLog.
    ''' </summary>
    Private Sub ShowLogInfo()
        Try
            With _uLogInfo
                ' Every field is rewritten on each call, so the same routine serves the first
                ' display and each later move.
                Me.lblType.Text = GetLogTypeDescription(.LogType)
                Me.lblDateTime.Text = .DateAndTime.ToString
                Me.lblSource.Text = .Source
                Me.lblID.Text = CStr(.ID)
                Me.txtDescription.Text = .Description
                Me.btnPrevious.Enabled = Not .FirstLog
                ' For the newest of three entries FirstLog is set, so Previous is off and Next is
                ' on; the oldest entry gives the reverse.
                Me.btnNext.Enabled = Not .LastLog
            End With
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub frmLogDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' LogInfo must be assigned before the form is shown, since Load displays it once.
        Call ShowLogInfo()
    End Sub

    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        Try
            ' The field is replaced before ShowLogInfo runs, because ShowLogInfo reads only the
            ' field.
            _uLogInfo = _frmParentObject.GetPreviousLogInfo
            Call ShowLogInfo()
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Try
            _uLogInfo = _frmParentObject.GetNextLogInfo
            Call ShowLogInfo()
        Catch ex As Exception
            gchlHandler.Err_Handler(System.Reflection.MethodBase.GetCurrentMethod.Name, ex, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
