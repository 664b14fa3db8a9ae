''' <summary>
''' marks objects with a final and double safe save method.
''' A saveable must be capable of filtering out redundant saves of the same
''' revision on its own.
''' It must also a) be marked as saved upon save request
''' </summary>
Public Interface IClaritySaveable

  ''' <summary>
  ''' Saves the object to the database without any questions 
  ''' </summary>
  Sub SaveObject()

  ''' <summary>
  ''' Deletes the object from the database and does not preserve it state nor info
  ''' </summary>
  Sub DeleteObject()

  ''' <summary>
  ''' Ensures that all aspects of the object, befere it gets saved to the data source
  ''' are of high quality
  ''' </summary>
  ''' <param name="force">true if perfection is mandatory by a save operation,
  ''' false is the method is called internally to maintain a high standard of all held objects</param>
  ''' <returns>determines if build operation was successful</returns>
  Function SolidifyUpdate(ByVal force As Boolean) As Boolean

  ''' <summary>
  ''' Marks the object as saved
  ''' </summary>
  Sub MarkAsSaved()

  ''' <summary>
  ''' True when the last property-change notification of the object failed (a bound control
  ''' threw), so its state in the controls is not to be trusted
  ''' </summary>
  ReadOnly Property PropertyChangedError As Boolean

End Interface
