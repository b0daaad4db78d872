using System;
using System.Collections.Generic;
using System.Text;
using System.IO;
using System.Collections;

namespace Velvavan
{
    /// <summary>
    /// Handles individual phone number.
    /// </summary>
    public class Phone
    {
        /// <summary>
        /// Defines possible phone types
        /// </summary>
        public enum PhoneType : byte
        {
            /// <summary>
            /// Stored as one byte in phones.dat, so the numbers must stay as they are for saved
            /// files to read back.
            /// </summary>
            PHONETYPE_TWOWAY = 0,
            PHONETYPE_INCOMING = 1,
            PHONETYPE_OUTGOING = 2,
            PHONETYPE_BLANK = 3,
        }
        
        // Phone Variables
        private String number;
        private PhoneType type;

        // Constructor
        public Phone(String number, PhoneType type)
        {
            this.Number = number;
            this.Type = type;
        }

        // Type
        public PhoneType Type
        {
            get { return type; }
            set { type = value; }
        }

        // Number
        public String Number
        {
            get { return number; }
            set { number = value; }
        }
    }

    /// <summary>
    /// Handles list of phones
    /// </summary>
    public class Phones
    {
        private ArrayList data;

        // List contents. This is an array list containing Phone objets
        public ArrayList Data
        {
            get { return data; }
            set { data = value; }
        }

        // Current selection of list
        private int selection;

        public int Selection
        {
            get { return selection; }
            set
            {
                // Values below zero clamp to 0 and values from Count up to the last phone.
                if (value < 0)
                    selection = 0;
                else if (value >= data.Count)
                    selection = data.Count - 1;
                else
                    selection = value;
            }
        }

        public Phones()
        {
            // Create an empty array list
            data = new ArrayList(5);
        }

        // Add a phone into the list
        public void Add(String number, byte type)
        {
            // Types above 2, including PHONETYPE_BLANK, are stored as PHONETYPE_TWOWAY; type is a
            // byte, so it is never below zero.
            if (type < 0 || type > 2) type = 0;
            
            data.Add(new Phone(number, (Phone.PhoneType)type));
        }

        public void Load()
        {
            // Create an empty array list
            data = new ArrayList(5);
            
            // Add data
            BinaryReader phoneFile = null;
            // Reads length-prefixed ASCII numbers, each followed by a type byte, until the stream
            // ends; any exception stops reading and keeps the phones read so far.
            try
            {
                phoneFile = new BinaryReader(File.Open(Constants.PATH + "phones.dat",FileMode.OpenOrCreate),
                    System.Text.Encoding.ASCII);
                String temp;
                Phone.PhoneType type;

                while (true)
                {
                    // Create temp line
                    temp = phoneFile.ReadString();
                    type = (Phone.PhoneType)phoneFile.ReadByte();
                    data.Add(new Phone(temp, type));
                }               
            }
            catch (Exception)
            {
            }
            finally
            {
                if (phoneFile != null)
                {
                    phoneFile.Close();
                    phoneFile = null;
                }
            }
        }

        /// <summary>
        /// The write order of number then type byte must match Load; the file is truncated first
        /// and errors are swallowed.
        /// </summary>
        public void Save()
        {
            // Add data
            BinaryWriter phoneFile = null;
            try
            {
                phoneFile = new BinaryWriter(File.Open(Constants.PATH + "phones.dat",
                    FileMode.Create), System.Text.Encoding.ASCII);

                // Go through all phones
                for (int i = 0; i < data.Count; i++)
                {
                    // Write phone number
                    phoneFile.Write(((Phone)data[i]).Number);
                    phoneFile.Write((byte)((Phone)data[i]).Type);
                }
           
            }
            catch (Exception)
            {
            }
            finally
            {
                if (phoneFile != null)
                {
                    phoneFile.Close();
                    phoneFile = null;
                }
            }
        }

        // Select Phone
        public Phone SelectedPhone()
        {
            Phone temp;
            try
            {
                temp = (Phone)data[selection];
            }
            catch (Exception)
            {
                return null;
            }
            return temp;
        }
    }
}
