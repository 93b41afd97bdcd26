Imports AxVIDEOCAPXLib
Imports RenreNex.RenreNex

Public Class MyPictureBox
    Inherits PictureBox

    'Property

    Public Property MyImage() As Image

        Get

            Try
                ' Locks on the control itself, so the getter, the setter and OnPaint exclude one
                ' another and the Image cannot be swapped while the base class is drawing it.
                SyncLock Me
                    MyImage = Image
                End SyncLock
            Catch ex As Exception
                If debugactive Then logger.write("MyImage.Get " & ex.Message)
                ' Any failure while reading is logged and turns into Nothing, so callers never see
                ' an exception from the getter.
                MyImage = Nothing
            End Try
        End Get

        Set(ByVal value As Image)

            Try

                SyncLock Me

                    Image = value

                End SyncLock

            Catch ex As Exception
                If debugactive Then logger.write("MyImage.Set " & ex.Message)
            End Try

        End Set

    End Property

    ''' <summary>
    ''' Painting takes the same lock as MyImage, and a failed paint is only logged, never raised to
    ''' the caller.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        Try
            SyncLock Me
                MyBase.OnPaint(e)
            End SyncLock
        Catch ex As Exception
            If debugactive Then logger.write("MyImage.OnPaint " & ex.Message)
        End Try


    End Sub


End Class
