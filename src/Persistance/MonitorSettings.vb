' Per-monitor options: which file events count, the command to run with its argument and delay, an
' event timeout and include/exclude patterns. The copy constructor lets each monitor start from
' shared defaults without altering them.
Imports Microsoft.VisualBasic.Logging

Namespace Persistance
Public Class MonitorSettings
    Private _eventTimeOut As Integer = 3
	Private _delay As Integer = 0
	Public Property Created As Boolean = True
	Public Property Changed As Boolean = True
    Public Property Renamed As Boolean = True
    Public Property Deleted As Boolean = True
	Public Property Command As String = String.Empty
	Public Property Argument As String = String.Empty
	Public Property Description As String = String.Empty
	Public Property UseShellExecute As Boolean = True
    Public Property RegExInclude As String = String.Empty
    Public Property RegExExclude As String = String.Empty

	Public Sub New()

	End Sub

    ''' <summary>
    ''' Assigns through the properties, so the non-negative checks on Delay and EventTimeOut also
    ''' apply to the copied values.
    ''' </summary>
    Public Sub New(ByVal monitorSettings As MonitorSettings)
        With monitorSettings
            Created = .Created
            Changed = .Changed
            Deleted = .Deleted
            Renamed = .Renamed
            EventTimeOut = .EventTimeOut
            Command = .Command
            Argument = .Argument
            Description = .Description
            Delay = .Delay
            UseShellExecute = .UseShellExecute
            RegExInclude = .RegExInclude
            RegExExclude = .RegExExclude
        End With
    End Sub


	Public Property Delay As Integer
		Get
			Return _delay
		End Get
		Set(value As Integer)
			' A negative value is ignored rather than rejected: setting Delay to -5 keeps the
			' previous value, which is 0 for a new object.
			If value >= 0 Then
				_delay = value
			End If
		End Set
	End Property

    Public Property EventTimeOut As Integer
		Get
            Return _eventTimeOut
		End Get
		Set(value As Integer)
			If value >= 0 Then
                _eventTimeOut = value
			End If
		End Set
	End Property

End Class
End Namespace
