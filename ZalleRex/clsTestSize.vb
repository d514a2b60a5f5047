' Holds a single System.Drawing.Size behind the Display property, with no logic of its own.
Option Strict On
Option Explicit On

Public Class clsTestSize

    Private mydisplay As System.Drawing.Size

	Public Property Display() As System.Drawing.Size

		Get
			Return mydisplay
		End Get

		Set(ByVal Value As System.Drawing.Size)
            mydisplay = Value
		End Set

	End Property

End Class
