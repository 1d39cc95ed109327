''' <summary>
''' Has no members of its own; the tests open it as the default instance TodayChapters and read its
''' ListView1.
''' </summary>
Public Class TodayChapters

End Class
