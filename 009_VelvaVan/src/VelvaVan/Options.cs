/*
 * Keeps account, server and device settings in fields behind plain properties, and moves most of
 * them to and from two binary files. The files hold no field names, only length-prefixed UTF-16
 * strings, a 4-byte port, a status byte and a one-byte flag, so Load and Save must handle the same
 * fields in the same order with the same types. Each file gets its own try block with errors
 * swallowed, so a failure in the first file still lets the second be processed. Page, Width,
 * Height and OutNumber live only in memory.
 */
namespace Velvavan
{

  using System;
  using System.Windows.Forms;


  /// <summary>
  /// Holds the app's settings in memory. Load and Save move them to and from velvavan.dat and
  /// config.dat under Constants.PATH.
  /// </summary>
  public class Options
  {
 
    /// <summary>
    /// Stored as a single byte in velvavan.dat, so existing members must keep their numbers.
    /// </summary>
    public enum ONLINESTATUS : byte
    {
      ONLINESTATUS_OFFLINE = 0,
      ONLINESTATUS_ONLINE = 1,
      ONLINESTATUS_CALLME = 2,
      ONLINESTATUS_AWAY = 3,
      ONLINESTATUS_NOTAVAILABLE = 4,
      ONLINESTATUS_DND = 5,
    };

    /// <summary>
    /// Page, width and height are never written to disk; page changes only through the clamping
    /// Page setter, width and height through GetSize or their setters.
    /// </summary>
    private short page;
    private int width;
    private int height;
    private string username;
    private string password;
    private string server;
    private int port;
    /// <summary>
    /// Not saved; a fully successful read of velvavan.dat resets it to an empty string.
    /// </summary>
    private string outNumber;

    private string skypeuser;
    private string skypepass;
    private string mgpass;
    private string mgip;
    private string mgmask;
    private string mggateway;
    private string mgdns1;
    private string mgdns2;
    private string mynumber;
    private string mgnumber;
    private bool mgdhcp;
    
    private Options.ONLINESTATUS online_status;


    public void GetSize()
    {
       // Each Misc.GetSystemMetrics result is cast to a 16-bit type before it is stored in the int
       // field.
       width = (short)Misc.GetSystemMetrics(0);
       height = (ushort)Misc.GetSystemMetrics(1);
    }

    public void Load()
    {
      System.IO.BinaryReader file = null;
      try
      {
        // OpenOrCreate turns a missing file into an empty one, so the first ReadString hits end of
        // stream and throws. The catch leaves that field and every later one at its prior value,
        // while fields read before the failure keep their new values.
        file = new System.IO.BinaryReader(System.IO.File.Open(Constants.PATH + "velvavan.dat", System.IO.FileMode.OpenOrCreate), System.Text.Encoding.Unicode);
        username = file.ReadString();
        password = file.ReadString();
        server = file.ReadString();
        port = file.ReadInt32();
        // The cast does not check the range, so a stored byte outside 0 to 5 gives an enum value
        // with no name.
        online_status = (ONLINESTATUS)file.ReadByte();
        // Reached only when all five reads above succeeded.
        outNumber = "";
      }
      catch (Exception)
      {
      }
      finally
      {
        if (file != null)
        {
          file.Close();
          // Nulling the reader keeps the next finally from closing this one again if opening
          // config.dat throws.
          file = null;
        }
      }
      try
      {
        // The fields are read in exactly the order the second block of Save writes them, so a
        // shorter file fills the leading fields and leaves the rest unchanged.
        file = new System.IO.BinaryReader(System.IO.File.Open(Constants.PATH + "config.dat", System.IO.FileMode.OpenOrCreate), System.Text.Encoding.Unicode);
        mgip = file.ReadString();
        mgmask = file.ReadString() ;
        mggateway = file.ReadString();
        mgdns1 = file.ReadString();
        mgdns2 = file.ReadString();
        mgpass = file.ReadString() ;
        skypeuser = file.ReadString();
        skypepass = file.ReadString();
        mgdhcp = file.ReadBoolean() ;
        mynumber = file.ReadString();
        mgnumber = file.ReadString();  
      }
      catch (Exception)
      {
      }
      finally
      {
        if (file != null)
        {
          file.Close();
          file = null;
        }
      }
    }

    public void Save()
    {
      System.IO.BinaryWriter file = null;
      try
      {
        // Create truncates any existing file, so a write that stops partway leaves a shorter file,
        // and Load then fills only the fields before the break.
        file = new System.IO.BinaryWriter(System.IO.File.Open(Constants.PATH + "velvavan.dat", System.IO.FileMode.Create), System.Text.Encoding.Unicode);
        // BinaryWriter throws on a null string, so any null field stops the write at that point
        // and the catch hides it.
        file.Write(username);
        file.Write(password);
        file.Write(server);
        // The int port takes 4 bytes to match ReadInt32, and the status is narrowed to one byte to
        // match ReadByte.
        file.Write(port);
        file.Write((byte)online_status);
      }
      catch (Exception)
      {
      }
      finally
      {
        if (file != null)
        {
          file.Close();
          file = null;
        }
      }
	  
      try
      {
        // Must stay in step with the second read block in Load, because inserting a field here
        // shifts every later read there.
        file = new System.IO.BinaryWriter(System.IO.File.Open(Constants.PATH + "config.dat", System.IO.FileMode.Create), System.Text.Encoding.Unicode);
        file.Write(mgip);
        file.Write(mgmask);
        file.Write(mggateway);
        file.Write(mgdns1);
        file.Write(mgdns2);
        file.Write(mgpass);
        file.Write(skypeuser);
        file.Write(skypepass);
        // The bool takes one byte, which ReadBoolean reads back.
        file.Write(mgdhcp);
        file.Write(mynumber);
        file.Write(mgnumber);
      }
      catch (Exception)
      {
      }
      finally
      {
        if (file != null)
        {
          file.Close();
          file = null;
        }
      }
    }

    public short Page
    {
      get
      {
        return page;
      }
      set
      {
        // Clamps to 0 through Constants.MAX_PAGES - 1: for example, -5 becomes 0, and
        // Constants.MAX_PAGES or anything larger becomes Constants.MAX_PAGES - 1.
        if (value < 0)
          page = 0;
        else if (value >= Constants.MAX_PAGES)
          page = (short)(Constants.MAX_PAGES - 1);
        else
          page = value;
      }
    }

    public int Width
    {
			get
      {
        return width;
      }
      set
      {
        width = value;
      }
    }

    public int Height
    {
      get
      {
        return height;
      }
      set
      {
        height = value;
      }
    }

    public string Username
    {
      get
      {
         return username;
      }
      set
      {
        username = value;
      }
    }
	
    public string Password
    {
      get
      {
         return password;
      }
      set
      {
        password = value;
      }
    }
	
    public string Server
    {
      get
      {
         return server;
      }
      set
      {
        server = value;
      }
    }

    public int Port
    {
      get
      {
         return port;
      }
      set
      {
        port = value;
      }
    }
	
    public string OutNumber
    {
      get
      {
         return outNumber;
      }
      set
      {
        outNumber = value;
      }
    }

    public string SkypeUser
    {
      get
      {
        return skypeuser;
      }
      set
      {
        skypeuser = value;
      }
    }

    public string SkypePass
    {
      get
      {
        return skypepass;
      }
      set
      {
        skypepass = value;
      }
    }

    public string MGPass
    {
      get
      {
        return mgpass;
      }
      set
      {
        mgpass = value;
      }
    }

    public string MGIP
    {
      get
      {
        return mgip;
      }
      set
      {
        mgip = value;
      }
    }
    public string MGMask
    {
      get
      {
        return mgmask;
      }
      set
      {
        mgmask = value;
      }
    }

    public string MGGateWay
    {
      get
      {
        return mggateway;
      }
      set
      {
        mggateway = value;
      }
    }

    public string MGDNS1
    {
      get
      {
        return mgdns1;
      }
      set
      {
        mgdns1 = value;
      }
    }

    public string MGDNS2
    {
      get
      {
        return mgdns2;
      }
      set
      {
        mgdns2 = value;
      }
    }

    public string MyPhoneNumber
    {
      get
      {
        return mynumber;
      }
      set
      {
        mynumber = value;
      }
    }

    public string MGPhoneNumber
    {
      get
      {
        return mgnumber;
      }
      set
      {
        mgnumber = value;
      }
    }

    public bool MGDHCP
    {
      get
      {
        return mgdhcp;
      }
      set
      {
        mgdhcp = value;
      }
    }

    public Options.ONLINESTATUS OnlineStatus
    {
      get
      {
        return online_status;
      }
      set
      {
        online_status = value;
      }
    }
  }
}
