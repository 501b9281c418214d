''' <summary>
''' The fields of one calendar item as Get_kalender (WebDAV: property namespace and name) and
''' Get_kalender_EWS (EWS: the values) read them; after a fetch they hold the last item returned.
''' Is_private_nsp "" means no private item is being skipped.
''' </summary>
Public Class NewOutlookAppointment
    Public Shared Is_private_nsp, Is_private_name, Subject_nsp, Subject_name, body_nsp, body_name As Object
    Public Shared location_nsp, location_name, dtstart_nsp, dtstart_name, dtslut_nsp, dtslut_name As Object
    Public Shared reminder_nsp, reminder_name, reminderoffset_nsp, reminderoffset_name As Object
End Class
