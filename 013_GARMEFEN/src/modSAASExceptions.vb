' Defines an exception whose default message says no current price could be located; a second
' constructor takes a custom message.
Option Strict Off
Option Explicit On
Imports System
Module modSAASExceptions
	
	
	Public Class CSAASNoCurrentPriceAvailableException
		Inherits Exception
		Public Sub New()
            MyBase.New("Could not locate a current price")
        End Sub
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
	End Class
End Module
