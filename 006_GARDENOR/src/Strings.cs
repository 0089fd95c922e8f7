/// <summary>
/// Stand-in for the program's resource texts of the exception dialog. Their texts are not in the
/// tree; like StringResources, each one gives its own name, so the dialog stays readable and
/// nothing is made up.
/// </summary>
internal static class Strings
{
    public static string ExceptionHandlerClass_ThreadException_Fatal_error_terminate_pro
    {
        get { return "ExceptionHandlerClass_ThreadException_Fatal_error_terminate_pro"; }
    }

    public static string ExceptionHandlerClass_ShowThreadExceptionDialog_An_application_error_occur
    {
        get { return "ExceptionHandlerClass_ShowThreadExceptionDialog_An_application_error_occur"; }
    }

    public static string ExceptionHandlerClass_ShowThreadExceptionDialog_Exception_type
    {
        get { return "ExceptionHandlerClass_ShowThreadExceptionDialog_Exception_type"; }
    }

    public static string ExceptionHandlerClass_ShowThreadExceptionDialog_Stack_trace_
    {
        get { return "ExceptionHandlerClass_ShowThreadExceptionDialog_Stack_trace_"; }
    }

    public static string ExceptionHandlerClass_ShowThreadExceptionDialog_Application_Error
    {
        get { return "ExceptionHandlerClass_ShowThreadExceptionDialog_Application_Error"; }
    }
}
