' Runs a validated command against the main form by casting its ParameterObject back to the
' concrete type CmdFwBuilder built for that command type and passing it to the matching CmdTgl
' routine. IsTraceCommand separately reports whether a command type is one of the eleven types
' whose parameters carry a color, width and style.
Option Strict On

Public Module CmdFwDispatcher

    ''' <summary>
    ''' Returns True for exactly the command types whose builders parse color, width and style, and
    ''' False for the window, background and fit commands.
    ''' </summary>
    Public Function IsTraceCommand(commandType As CMDFW_COMMAND_TYPE) As Boolean

        Select Case commandType

            Case CMDFW_COMMAND_TYPE.VLINE,
                 CMDFW_COMMAND_TYPE.HLINE,
                 CMDFW_COMMAND_TYPE.CROSS,
                 CMDFW_COMMAND_TYPE.ANGLE,
                 CMDFW_COMMAND_TYPE.RECT,
                 CMDFW_COMMAND_TYPE.CIRCLE,
                 CMDFW_COMMAND_TYPE.P2P,
                 CMDFW_COMMAND_TYPE.CENTER_CROSS,
                 CMDFW_COMMAND_TYPE.EDGE,
                 CMDFW_COMMAND_TYPE.MARGIN,
                 CMDFW_COMMAND_TYPE.MESH

                Return True

            Case Else
                Return False

        End Select

    End Function

    ''' <summary>
    ''' Each cast relies on the builder's pairing of command type and parameter type. A
    ''' ParameterObject of another type makes CType throw InvalidCastException, so a change to a
    ''' builder's result type must be mirrored here.
    ''' </summary>
    Public Sub Execute(frm As frmMain,
                       command As T_CMDFW_VALIDATED_COMMAND)

        Select Case command.CommandType

            ' CLEAR and AUTOFIT_EXEC pass only the form, since the builder leaves their
            ' ParameterObject as Nothing.
            Case CMDFW_COMMAND_TYPE.CLEAR
                CmdTgl.CmdClear(frm)

            Case CMDFW_COMMAND_TYPE.MAIN_POSIZE
                CmdTgl.CmdBounds(frm,
                                 CType(command.ParameterObject,
                                       T_CMDFW_POSIZE_PARAM))

            Case CMDFW_COMMAND_TYPE.EXTENDED
                CmdTgl.CmdExtended(frm,
                                   CType(command.ParameterObject,
                                         T_CMDFW_BOOL_PARAM))

            Case CMDFW_COMMAND_TYPE.TRANSPARENT
                CmdTgl.CmdTransparent(frm,
                                      CType(command.ParameterObject,
                                            T_CMDFW_INT_PARAM))

            Case CMDFW_COMMAND_TYPE.BACKGROUND
                CmdTgl.CmdBackground(frm,
                                     CType(command.ParameterObject,
                                           T_CMDFW_BACKGROUND_PARAM))

            ' The three types share one handler and one parameter type, so CommandType is passed
            ' along for the handler to tell them apart. RECT and CIRCLE below work the same way.
            Case CMDFW_COMMAND_TYPE.VLINE,
                 CMDFW_COMMAND_TYPE.HLINE,
                 CMDFW_COMMAND_TYPE.CROSS
                CmdTgl.CmdPointLine(frm,
                                    command.CommandType,
                                    CType(command.ParameterObject,
                                          T_CMDFW_POINT_LINE_PARAM))

            Case CMDFW_COMMAND_TYPE.ANGLE
                CmdTgl.CmdAngle(frm,
                                CType(command.ParameterObject,
                                      T_CMDFW_ANGLE_LINE_PARAM))

            Case CMDFW_COMMAND_TYPE.RECT,
                 CMDFW_COMMAND_TYPE.CIRCLE
                CmdTgl.CmdAreaLine(frm,
                                   command.CommandType,
                                   CType(command.ParameterObject,
                                         T_CMDFW_AREA_LINE_PARAM))

            Case CMDFW_COMMAND_TYPE.P2P
                CmdTgl.CmdPointPoint(frm,
                                     CType(command.ParameterObject,
                                           T_CMDFW_P2P_LINE_PARAM))

            ' CENTER_CROSS and EDGE share the line-style parameter but go to separate handlers, as
            ' do MARGIN and MESH with the value-line parameter.
            Case CMDFW_COMMAND_TYPE.CENTER_CROSS
                CmdTgl.CmdCenterCross(frm,
                                      CType(command.ParameterObject,
                                            T_CMDFW_LINE_STYLE_PARAM))

            Case CMDFW_COMMAND_TYPE.EDGE
                CmdTgl.CmdEdge(frm,
                               CType(command.ParameterObject,
                                     T_CMDFW_LINE_STYLE_PARAM))

            Case CMDFW_COMMAND_TYPE.MARGIN
                CmdTgl.CmdMargin(frm,
                                 CType(command.ParameterObject,
                                       T_CMDFW_VALUE_LINE_PARAM))

            Case CMDFW_COMMAND_TYPE.MESH
                CmdTgl.CmdMesh(frm,
                               CType(command.ParameterObject,
                                     T_CMDFW_VALUE_LINE_PARAM))

            Case CMDFW_COMMAND_TYPE.AUTOFIT_SET
                CmdTgl.CmdAutoFitSet(frm,
                                     CType(command.ParameterObject,
                                           T_CMDFW_AUTOFIT_SET_PARAM))

            ' AUTOFIT reuses the boolean parameter type that EXTENDED also builds.
            Case CMDFW_COMMAND_TYPE.AUTOFIT
                CmdTgl.CmdAutoFitMode(frm,
                                      CType(command.ParameterObject,
                                            T_CMDFW_BOOL_PARAM))

            Case CMDFW_COMMAND_TYPE.AUTOFIT_EXEC
                CmdTgl.CmdAutoFitExecute(frm)

            Case CMDFW_COMMAND_TYPE.FIT_SET
                CmdTgl.CmdFitSet(frm,
                                 CType(command.ParameterObject,
                                       T_CMDFW_FIT_SET_PARAM))

            Case CMDFW_COMMAND_TYPE.FIT_EXEC
                CmdTgl.CmdFitExecute(frm,
                                     CType(command.ParameterObject,
                                           T_CMDFW_FIT_EXEC_PARAM))

            ' Reached only for a type that has no case here, such as one added to the table and
            ' builder but not to this Select.
            Case Else
                Throw New InvalidOperationException(
                    $"Unsupported command type: {command.CommandType}")

        End Select

    End Sub

End Module
