' Shared helpers for reporting errors and for reflection. ThrowError wraps an exception with a
' sender and function name. ThrowMessageError either shows the whole inner-exception chain in a
' critical box or rethrows through ThrowError. NameClass gives a display name from a type or a
' cBaseFD, and NewClass creates an object from a type name and an assembly name.
Option Explicit On
Option Strict On

Imports System
Imports System.Text
Imports brasaRio.BradeRen
Imports brasaRio.BradeRen.cBaseFD

Namespace Utils
    Friend Class cUtils

#Region "Declarations"
#Region "Functions"

#Region "Auxiliars"
        Public Shared Sub ThrowError(ByVal Sender As Object, ByVal strFunctionName As String, ByVal ex As Exception)
            ' The new message is the function name alone, or "TypeName:FunctionName". For a sender
            ' of type cClient calling with "Save" it is "cClient:Save". The original exception is
            ' kept as InnerException.
            If Sender Is Nothing Then
                Throw New Exception(strFunctionName, ex)
            Else
                Throw New Exception(Sender.GetType.Name & ":" & strFunctionName, ex)
            End If
        End Sub

        Public Shared Function NameClass(ByRef objTYPE As Type) As String
            Dim strTemp As StringBuilder

            Try
                ' Upper-cases the type name and drops its first character: a type named cClient
                ' becomes "CCLIENT" and then "CLIENT".
                strTemp = New StringBuilder(objTYPE.Name.ToUpper)
                strTemp.Remove(0, 1)
                Return strTemp.ToString
            Catch ex As Exception
                ThrowError(objTYPE, "NameClass", ex)
            Finally
                strTemp = Nothing
            End Try

            Return ""
        End Function
        ''' <summary>
        ''' Uses the object's table name, not its type name; Nothing gives an empty string.
        ''' </summary>
        Public Shared Function NameClass(ByVal objClass As cBaseFD) As String
            If objClass Is Nothing Then
                Return ""
            Else
                Return objClass.NameTable
            End If
        End Function
        Public Shared Function NameClassDetailCollection(ByVal objClass As cBaseFD.cCollectionDetailsFD) As String
            ' The collection is passed to the cBaseFD overload, so the name returned is its
            ' NameTable.
            Return NameClass(objClass)
        End Function

        Public Shared Sub ThrowMessageError(ByVal boolShowError As Boolean, _
                                    ByRef Sender As cBaseFD, _
                                    ByRef ex As Exception, _
                                    ByVal strNameFunction As String)
            ' When True, the error is shown and not rethrown. The box lists ex.Message followed by
            ' each inner exception's message on its own line, so an outer "Save failed" wrapping
            ' "Timeout" shows two lines. The title is the function name, an arrow and the sender's
            ' table name.
            If boolShowError Then
                Dim objException As Exception
                Dim strMessage As String

                strMessage = ex.Message

                objException = ex.InnerException
                While Not objException Is Nothing
                    strMessage &= vbNewLine & objException.Message
                    objException = objException.InnerException
                End While

                Dim objMessage As New Utils.cMessageFD("Error:  " & strMessage, _
                                                MsgBoxStyle.Critical, _
                                                strNameFunction & " --> " & NameClass(Sender))
                objMessage.ShowMessage()
            Else
                ' When False, nothing is shown. The exception is rethrown wrapped, so the caller's
                ' code after this call does not run.
                ThrowError(Sender, strNameFunction, ex)
            End If
        End Sub
        ''' <summary>
        ''' Shows a message supplied by the caller instead of an exception, with the same "Error:"
        ''' prefix and title layout.
        ''' </summary>
        Public Shared Sub ThrowMessageError(ByRef Sender As cBaseFD, ByVal strMessageError As String, ByVal strTitleError As String)
            Dim objMensaje As New Utils.cMessageFD("Error:  " & strMessageError, _
                           MsgBoxStyle.Critical, _
                           strTitleError & " --> " & _
                           NameClass(Sender))
            objMensaje.ShowMessage()

        End Sub
        Friend Shared Function NewClass(ByVal boolShowError As Boolean, ByVal strRootClass As String, ByVal strAssembly As String, Optional ByVal Parameters As Object() = Nothing) As Object
            Try
                Dim typClass As Type

                ' Joins the names into an assembly-qualified name; "Ns.Cls" and "Asm" give
                ' "Ns.Cls,Asm". GetType returns Nothing when the type is not found, so
                ' CreateInstance then throws and the catch handles it.
                typClass = System.Type.GetType(strRootClass & "," & strAssembly)

                If Parameters Is Nothing Then
                    Return Activator.CreateInstance(typClass)
                Else
                    ' The runtime types of Parameters choose the constructor. If none matches,
                    ' CreateInstance throws, and the catch below shows the error and returns
                    ' Nothing, or rethrows, depending on boolShowError.
                    Return Activator.CreateInstance(typClass, Parameters)
                End If
            Catch ex As Exception
                ThrowMessageError(boolShowError, Nothing, ex, "NewClass")
                Return Nothing
            End Try
        End Function
#End Region

#End Region
#End Region

    End Class
End Namespace
