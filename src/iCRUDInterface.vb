Imports Ralvaria.Models

''' <summary>
''' Contract a record edit form implements so the common editor can drive it without knowing the
''' form at design time. Members returning Boolean with a ByRef sErr report success in the result
''' and the reason for failure in sErr.
''' </summary>
Public Interface iCRUDInterface

    Property ID As Integer
    Property RecordLoading As Boolean
    Property DependenciesRemoved As List(Of BaseData)

    ''' <summary>
    ''' This function is used to embed the generic form wrapper in the specific subform implementing this interface.
    ''' </summary>
    Function DockIntoHostForm(ByVal parent As Control, ByRef sErr As String) As Boolean

    ''' <summary>
    ''' This function is also implemented by forms that have sub-grids.  It's responsible for kicking off background threads to load the grids.
    ''' </summary>
    Function LoadFormData(opContext As XPressEntry.OperationContextCollection) As Task(Of XPressEntry.ErrorResult)

    ''' <summary>
    ''' This function loads record fields up from the provided data object.
    ''' </summary>
    Function LoadRecord(ByVal bd As BaseData, ByRef sErr As String) As Boolean

    ''' <summary>
    ''' Function returns the corresponding record data populated with the current subtype form's fields.
    ''' </summary>
    Function GetData() As BaseData

    ''' <summary>
    ''' Function implements record field-specific validations.
    ''' </summary>
    Function VerifyGoodData(ByRef sErr As String) As Boolean

    ''' <summary>
    ''' Function verifies that the subject record can be deleted and returns the reason why if not.
    ''' </summary>
    Function VerifyRecordDeletable(ByVal bd As BaseData, ByRef sErr As String) As Boolean

    ''' <summary>
    ''' Function verifies that the subject record can be restored and returns the reason why if not.
    ''' </summary>
    Function VerifyRecordRestorable(ByVal bd As BaseData, ByRef sErr As String) As Boolean

    ''' <summary>
    ''' This function takes the record's ID and returns any data objects in the associated data class so that the wrapper class can handle deletes.
    ''' </summary>
    Function getDependencyList(parentID As Integer) As List(Of BaseData)

    ''' <summary>
    ''' This function returns a list of strings designed to help filter the current grid.
    ''' </summary>
    Function getFilterFields() As List(Of String)

    ''' <summary>
    ''' This post-save function is used to set subforms.
    ''' </summary>
    Sub PostSave()

    ''' <summary>
    ''' This function forces focus to the form's first field.
    ''' </summary>
    Sub SetFocus()

    ''' <summary>
    ''' This function clears all current form fields.
    ''' </summary>
    Sub ClearFields()

    ''' <summary>
    ''' This function tells subforms to adopt any new settings.
    ''' </summary>
    Sub UpdateSettings(ByVal settings As XPressEntry.cSettingsVariables)

    ''' <summary>
    ''' Because the dependent subforms are not linked at design-time, this is a way for the allow-drop logic in the wrapper form to determine if the subform underneath is an acceptable drop target.
    ''' </summary>
    Function GetApplicationDataType() As ApplicationDataTypes

    Function GetDataTypeName() As String
    ''' <summary>
    ''' Raised by the subform toward the hosting editor; the interface declares no matching call
    ''' back into the form.
    ''' </summary>
    Event RecordIsDirty()
    ''' <summary>
    ''' Carries the target's data type and ID together with the record currently shown, so the
    ''' handler has both the destination and the record being left.
    ''' </summary>
    Event NavigateToRecord(ByVal XPEType As ApplicationDataTypes, ByVal ID As Integer, ByVal PreviousRecord As Ralvaria.Models.BaseData)

End Interface
