' Holds app-wide public, writable fields: integer codes for the two exercise styles (AMERICAN,
' EURPOEAN) and the two pricing models, plus a tolerance and an iteration cap.
Imports System
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Security.Cryptography
Imports GUI
Imports Utilities
Imports CtlRecordSplitter

Module GlobalsModule


#Region "Public Global Variables"

    ''' <summary>
    ''' Style codes and model codes both start at 1, so values from the two sets can coincide.
    ''' </summary>
    Public AMERICAN As Integer = 1
    Public EURPOEAN As Integer = 2
    Public BLACK_SCHOLES As Integer = 1
    Public COX_ROSS As Integer = 2
    Public ITERATION_LIMIT As Double = 0.0001



    Public COX_ROSS_IMPL_VOLATALITY_DELTA As Double = 0.0001
    Public COX_ROSS_IMPL_VOLATALITY_ITERATIONS As Double = 1000


#End Region
End Module
