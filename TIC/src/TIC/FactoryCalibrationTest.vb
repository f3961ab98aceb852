Imports System.Windows.Forms

Namespace TIC
''' <summary>
''' Creating an instance puts the camera into calibration straight away.
''' </summary>
Public Class FactoryCalibrationTest

    Public Enum Calibration_Scene
        Scene1 = 1
        Scene2
        Scene3
        Scene4
        Scene5
        Scene6
        Scene7
        Scene8
    End Enum

    Private type As Test_Type

    Enum Test_Type
        engineering
        production
    End Enum

    Public Sub New(ByVal type As Test_Type)

        Me.type = type
        Notify.TicCmdObj.enterCalibration()
    End Sub

    Public Function processSceneSeq(ByVal mode As Integer) As TicCommands.CAL_STATUS

        ' Apply cold scene to TIC
        MsgBox("Apply Cold Scene", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Factory Calibration - Mode " & mode)
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' The cold scene index is mode * 2 + 1 and the hot one is mode * 2 + 2. Mode 0 gives
        ' scenes 1 and 2, and mode 3 gives 7 and 8, so modes 0 to 3 fit Calibration_Scene.
        Dim calStatus As TicCommands.CAL_STATUS = Notify.TicCmdObj.processCalibScene(mode * 2 + 1)
        Cursor.Current = System.Windows.Forms.Cursors.Default
        ' The hot scene is only asked for after a DSP_OK cold result. Otherwise the cold status is
        ' returned as it is.
        If calStatus = TicCommands.CAL_STATUS.DSP_OK Then

            ' Cold scene processed, so now apply hot scene to TIC
            MsgBox("Apply Hot Scene", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Factory Calibration - Mode " & mode)
            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            calStatus = Notify.TicCmdObj.processCalibScene(mode * 2 + 2)
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
        Return calStatus
    End Function

    ''' <summary>
    ''' Returns False only when an engineering user cancels. In that case calibration is exited
    ''' without saving and calStatus is left unchanged.
    ''' </summary>
    Public Function exitCalibrationQuery(ByRef calStatus As TicCommands.CAL_STATUS, ByVal mode As Integer) As Boolean

        ' Check if we are in production mode, this is because we don't ask user whether to save
        ' when used as a production test

        If type = Test_Type.engineering Then

            If MsgBoxResult.Ok <> MsgBox("Factory Calibration Complete." & vbCrLf & "Save Data?", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel, "Factory Calibration") Then

                Notify.TicCmdObj.exitCalibration()
                Return False
            End If
        End If

        ' Else Production test has been run so do normal save and exit

        ' Else we save the data and exit calibration
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Production runs always save without asking.
        Notify.TicCmdObj.saveCalibrationData(mode)
        calStatus = Notify.TicCmdObj.exitCalibration()
        Cursor.Current = System.Windows.Forms.Cursors.Default
        Return True

    End Function

    Public Sub exitCalibration()

        Try
            Notify.TicCmdObj.simpleExitCal()

        Catch exc As SiLabsException
            ' The wait cursor may still be showing from an earlier step, so it is reset before the
            ' message box.
            Cursor.Current = System.Windows.Forms.Cursors.Default

            Log.write("Failed to exit calibration")
            MsgBox("Failed to exit calibration." & vbCrLf & "Calibration Cancelled.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Error")
        End Try

    End Sub
End Class
End Namespace
