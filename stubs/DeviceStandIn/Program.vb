' Stand-in for the devices: plays the devices of a file (devices.txt beside it unless told) until it
' is stopped, and prints each request it gets.
Module Program

    ''' <summary>Arguments: [devices file] [shared address, 127.0.0.255 unless told].</summary>
    Sub Main(ByVal args() As String)
        Dim file As String = If(args.Length > 0, args(0), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "devices.txt"))
        Dim standIn As New StandIn(If(args.Length > 1, args(1), "127.0.0.255"))
        For Each line As String In IO.File.ReadAllLines(file)
            If line.Trim() = "" OrElse line.StartsWith("#") Then Continue For
            Dim d As Device = Device.Parse(line)
            standIn.Add(d)
            Console.WriteLine("{0} plays {1} ({2})", d.Address, d.Name, d.Description)
        Next
        Console.WriteLine("Shared address {0}", standIn.SharedAddress)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
