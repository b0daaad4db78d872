/*
 * Keeps the call log. HistoryLine holds one call's name, quick-dial number, status and time, and
 * History holds an ArrayList of them with a selection index. Load and Save use the binary file
 * history.dat under Constants.PATH, each record holding a status byte, time ticks as Int64,
 * quick-dial as UInt16 and a length-prefixed name, in that order; Load must read fields in the
 * order Save writes them. Load, or the Data setter, must run before Selection or Save use the
 * list, because the constructor leaves it null.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Collections;

namespace Velvavan
{
    /// <summary>
    /// Handles  individual history item.
    /// </summary>
    public class HistoryLine
    {
        // Define history status
        private byte status;
        public enum HistoryStatus : byte
        {
            STATUS_OUTGOING = 0,
            STATUS_INCOMING = 1,
            STATUS_REDIRECT = 2,
            STATUS_MISSED = 3,
        }

        private String name;
        private UInt16 quickDial;
        private DateTime time;

        public HistoryLine()
        {
            name = "";
            quickDial = 0;
            status = (byte)HistoryStatus.STATUS_OUTGOING;
            // Zero ticks is midnight of 1 January in year 1, the earliest DateTime.
            time = new DateTime(0L);
        }

        public HistoryLine(String name, UInt16 qdial, HistoryStatus status, DateTime time)
        {
            this.name = name;
            this.quickDial = qdial;
            this.time = time;
            // The constructor writes the name directly, so the 25-character cap in the Name setter
            // does not apply here.
            this.status = (byte)status;
        }

        // Name
        public String Name
        {
            get { return name; }
            // Names longer than 25 characters keep only their first 25; a null value throws.
            set { name = value.Length > 25 ? value.Substring(0, 25) : value; }
        }

        // QuickDial
        public UInt16 QuickDial
        {
            get { return quickDial; }
            set { quickDial = value; }
        }

        // Time
        public DateTime Time
        {
            get { return time; }
            set { time = value; }
        }

        // Status
        public HistoryStatus Status
        {
            get { return (HistoryStatus)status; }
            set { status = (byte)value; }
        }
    }

    /// <summary>
    /// Handles list of history
    /// </summary>
    public class History
    {
        private ArrayList data;

        // List contents. This is an array list containing HistoryLine objets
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
            // Values below zero clamp to 0 and values from Count up to the last item; an empty
            // list with a positive value gives -1.
            set
            {
                // Clamping follows the same rule as the other list classes.
                if (value < 0)
                    selection = 0;
                else if (value >= data.Count)
                    selection = data.Count - 1;
                else
                    selection = value;
            }
        }
        public History()
        {
        }

        /// <summary>
        /// Records are read until EndOfStreamException ends the loop. A truncated final record also
        /// ends that way, so it is dropped while earlier ones stay; other exceptions pass to the
        /// caller after the file is closed. The selection is not reset.
        /// </summary>
        public void Load()
        {
            // Create an empty array list
            Data = new ArrayList(5);

            // Add data
            BinaryReader phoneFile = null;
            try
            {
                // OpenOrCreate makes an empty file when none exists, so the first ReadByte ends
                // the loop and the list stays empty.
                phoneFile = new BinaryReader(File.Open(Constants.PATH + "history.dat",FileMode.OpenOrCreate));

                HistoryLine temp;
                byte status;
                UInt16 qdial = 0;
                Int64 timeTicks;
                String name = "";

                while (true)
                {
                    // Read individual parts
                    status = phoneFile.ReadByte();
                    timeTicks = phoneFile.ReadInt64();
                    qdial = phoneFile.ReadUInt16();
                    // ReadString reads the length prefix and UTF-8 text that
                    // BinaryWriter.Write(string) produces in Save.
                    name = phoneFile.ReadString();
                    
                    // Populate
                    temp = new HistoryLine(name, qdial, (HistoryLine.HistoryStatus)status,
                        new DateTime(timeTicks));

                    // Add into array list
                    Data.Add(temp);
                }               
            }
            catch (EndOfStreamException)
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
        /// FileMode.Create replaces any existing file, and records are written in current list
        /// order. Every exception is swallowed, so a failed save returns normally and may leave a
        /// partial file.
        /// </summary>
        public void Save()
        {
            // Add data
            BinaryWriter contactFile = null;
            try
            {
                contactFile = new BinaryWriter(File.Open(Constants.PATH + "history.dat", 
                    FileMode.Create));

                // Go through all history
                for (int i = 0; i < Data.Count; i++)
                {
                    // Write contact details
                    contactFile.Write((byte)((HistoryLine)Data[i]).Status);
                    // Ticks round-trip exactly through new DateTime(ticks) in Load, but the
                    // DateTime kind is not stored and comes back unspecified.
                    contactFile.Write(((HistoryLine)Data[i]).Time.Ticks);
                    contactFile.Write(((HistoryLine)Data[i]).QuickDial);
                    contactFile.Write(((HistoryLine)Data[i]).Name);
                }
           
            }
            catch (Exception)
            {
                
            }
            finally
            {
                if (contactFile != null)
                {
                    contactFile.Close();
                    contactFile = null;
                }
            }
        }

        // Select History
        public HistoryLine SelectedHistory()
        {
            HistoryLine temp;
            try
            {
                // An out-of-range selection, such as -1 after setting Selection on an empty list,
                // or a null list throws here and gives null.
                temp = (HistoryLine)data[selection];
            }
            catch (Exception)
            {
                return null;
            }
            return temp;
        }
    }
}
