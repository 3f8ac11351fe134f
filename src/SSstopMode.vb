''' <summary>
''' The state of a project's search: running, stopped by the user (or not started, or done), or
''' held by an error in one of its steps: downloading a result page, turning it into text, cutting it
''' into results, taking the addresses out of a result's text.
''' </summary>
Public Enum SSstopMode
    running
    setStop
    downLoadHtmErrStop
    htmStrErrStop
    getMsgErrStop
    msgToEmailErrStop
End Enum
