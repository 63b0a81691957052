' Holds workspace flags for saving the last view, undo and redo state, and a background picture.
' Setting the undo flag also clears the redo flag, may empty the diagram's undo history, and
' refreshes the edit menus.
Imports DevExpress.Utils
Imports System.ComponentModel
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors

Partial Class Workspace_Form
    Inherits System.Windows.Forms.Form

#Region "BATCHWORKER"
#Region "BACKGROUND WORKER"

#End Region

#End Region


    Friend Property SaveLastViewFlag() As Boolean
        Get
            Return mSaveLastViewFlag
        End Get
        Set(ByVal Value As Boolean)
            mSaveLastViewFlag = Value
        End Set
    End Property

    Friend Property UndoFlag() As GlobalDeclarations.editEnum
        Get
            Return mUndoFlag
        End Get

        Set(ByVal Value As GlobalDeclarations.editEnum)
            mUndoFlag = Value
            RedoFlag = False
            Select Case Value
                ' Any value other than EditGO aborts the diagram's open transaction and then
                ' clears its undo history.
                Case Is <> GlobalDeclarations.editEnum.EditGO

                    Call Me.DiagramWS.AbortTransaction()
                    Me.DiagramWS.Document.UndoManager.Clear()

            End Select
            ' Menus refresh on every assignment, EditGO included.
            Workspace_Mod.UpdateEditMenus()

        End Set
    End Property

    Friend Property RedoFlag() As Boolean
    Friend Property BackgroundPictureExists As Boolean

End Class
