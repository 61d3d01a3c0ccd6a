Partial Public Class OSRessources

    Private Class OtherOSRessources

#Region "API Calls"
#End Region

#Region "Public Methods"

        ''' <summary>
        ''' Use the GetSystemIcon function to get an icon from a OS.
        ''' </summary>
        ''' <param name="ThisIcon">The Constant that describes which system icon is needed.</param>
        ''' <param name="Ico">A variable, that should recieve the icon.</param>
        ''' <returns>True, if the function succeeded.</returns>
        ''' <remarks>The function returns the needed icon as reference (parameter Ico) and a boolean value, whether the process was successful or not.</remarks>
        Public Shared Function GetSystemIcon(ByVal ThisIcon As OSRessources.SystemIconConstants, ByRef Ico As System.Drawing.Icon) As Boolean
            ' only the icons that the framework itself brings have a match here
            Select Case ThisIcon
                Case SystemIconConstants.Application
                    Ico = System.Drawing.SystemIcons.Application
                Case SystemIconConstants.QuestionMark
                    Ico = System.Drawing.SystemIcons.Question
                Case SystemIconConstants.Forbidden
                    Ico = System.Drawing.SystemIcons.Error
                Case SystemIconConstants.UserSecurity
                    Ico = System.Drawing.SystemIcons.Shield
                Case Else
                    Return False
            End Select

            Return True
        End Function

#End Region

#Region "Private Methods"
#End Region

    End Class

End Class
