/*
 * Keeps the phone book in memory. Contact holds one entry's id, name, quick-dial number and
 * presence status, and Contacts holds an ArrayList of them with a selected index and a caller
 * index. Load rebuilds the list from the semicolon-separated text file contacts.scl under
 * Constants.PATH, then resets the selection to 0 and sorts by name. Quick-dial lookup,
 * SelectedContact and CallingContact read the list by position, so their results depend on the
 * sort last applied. Load, or the Data setter, must run before anything else touches the list,
 * because the constructor leaves it null.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.IO;
using System.Collections;

namespace Velvavan
{
    /// <summary>
    /// Handles individual contact
    /// </summary>
    public class Contact
    {
        /// <summary>
        /// Defines possible contact status
        /// </summary>
        public enum ContactStatus : byte
        {
            STATUS_OFFLINE      = 0,
            STATUS_ONLINE       = 1,
            STATUS_SKYPEME      = 2,
            STATUS_AWAY         = 3,
            STATUS_NA           = 4,
            STATUS_DND          = 5,
            STATUS_BLOCKED      = 6,
            STATUS_UNKNOWN      = 7,
            STATUS_INVISIBLE    = 8,
        }

        // Contact Variables
        private short id;
        private String name;
        private ushort quickDial;
        private ContactStatus status;

        // Default constructor
        public Contact()
        {
            id = 0;
            name = "";
            quickDial = 0;
            status = ContactStatus.STATUS_OFFLINE;
        }

        // Constructor
        public Contact(short id, String name, ushort qdial)
        {
            // The constructor writes the fields directly, so the 25-character cap on Name and the
            // 1..99 range on QuickDial are not applied here; Load relies on this to store names of
            // any length and quick-dial values such as 0.
            this.id = id;
            this.name = name;
            this.quickDial = qdial;
            status = ContactStatus.STATUS_OFFLINE;
        }

        // ID
        public short ID
        {
            get { return id; }
            set { id = value; }
        }
        // Name
        public String Name
        {
            get { return name; }
            // Names longer than 25 characters are cut to their first 25; a null value throws
            // because Length is read before any check.
            set { name = value.Length > 25 ? value.Substring(0, 25) : value; }
        }
        // QuickDial
        public ushort QuickDial
        {
            get { return quickDial; }
            set
            {
                // Values outside 1..99 are ignored without error, so the field keeps its previous
                // value.
                if (value > 0 && value <= 99)
                    quickDial = value;
            }
        }
        // Status
        public ContactStatus Status
        {
            get { return status; }
            set { status = value; }
        }
    }

    /// <summary>
    /// Handles list of contacts
    /// </summary>
    public class Contacts
    {
        private ArrayList data;
        // List contents. This is an array list containing Contact objets
        public ArrayList Data
        {
            get { return data; }
            set { data = value; }
        }

        // Current selection of list
        private int selection;

        /// <summary>
        /// With an empty list any non-negative value stores -1, and SelectedContact then returns
        /// null.
        /// </summary>
        public int Selection
        {
            get { return selection; }
            set
            {
                // Values below zero clamp to 0 and values from Count up to the last contact.
                if (value < 0)
                    selection = 0;
                else if (value >= data.Count)
                    selection = data.Count - 1;
                else
                    selection = value;
            }
        }

        // The contact that made the call
        private int caller;

        /// <summary>
        /// CallingContact indexes with this value without a guard, so on an empty list it throws.
        /// </summary>
        public int Caller
        {
            get { return caller; }
            set
            {
                // Same clamping as Selection.
                if (value < 0)
                    caller = 0;
                else if (value >= data.Count)
                    caller = data.Count - 1;
                else
                    caller = value;
            }
        }

        public Contacts()
        {
        }

        public void Load()
        {
            String tempString = null;
            Int16 id = 0;

            // Create an empty array list
            Data = new ArrayList(5);

            // Add data
            TextReader contactFile = null;
            try
            {
                // OpenOrCreate makes an empty file when none exists, so a first run yields an
                // empty list instead of an error.
                contactFile = new StreamReader(File.Open(Constants.PATH + "contacts.scl",FileMode.OpenOrCreate),
                    System.Text.Encoding.UTF8);

                tempString = contactFile.ReadLine();
                while (tempString != null)
                {
                    String[] splits = tempString.Split(new char[] { ';' });

                    // Lines with fewer than four fields are skipped. Field 0 is the quick-dial
                    // number and the name is the first non-empty field among 1, 2 and 3; for
                    // example "12;;Smith;John" gives quick-dial 12 and name "Smith".
                    if (!(splits.Length < 4))
                    {
                        UInt16 qd = 0;
                        // A non-numeric or out-of-range value throws here; the catch below ends
                        // reading, so contacts already added are kept and later lines are dropped.
                        qd = Convert.ToUInt16(splits[0]);

                        String nam = "";
                        if (splits[1].Length > 0)
                        {
                            nam = splits[1];
                        }
                        else if (splits[2].Length > 0)
                        {
                            nam = splits[2];
                        }
                        else if (splits[3].Length > 0)
                        {
                            nam = splits[3];
                        }

                        Data.Add(new Contact(id,nam,qd));
                        // id counts accepted lines only, giving 0, 1, 2... in file order before
                        // the sort reorders the list.
                        id++;
                    }
                    tempString = contactFile.ReadLine();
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
                // This runs even after a read error, so the selection and name order are reset
                // whatever was loaded.
                selection = 0;
                SortByName();
            }
        }

        /// <summary>
        /// Returns the first match in the current list order, or null; passing 0 finds a contact
        /// loaded with quick-dial 0.
        /// </summary>
        public Contact GetContactByQDial(int qdial)
        {
            // Look through list
            for (int i = 0; i < data.Count; i++)
            {
                if (((Contact)data[i]).QuickDial == qdial)
                {
                    return ((Contact)data[i]);
                }
            }

            return null;
        }

        // Select Contact
        public Contact SelectedContact()
        {
            Contact temp;
            try
            {
                // An out-of-range index, including -1, throws and is turned into a null result.
                temp = (Contact)data[selection];
            }
            catch (Exception)
            {
                return null;
            }
            return temp;
        }
        // Select The Caller
        public Contact CallingContact()
        {
            return (Contact)data[caller];
        }

        //Sort by name
        public void SortByName()
        {
            data.Sort(new ContactSort_ByName());
        }

        //Sort by qdial
        public void SortByQDial()
        {
            data.Sort(new ContactSort_ByQDial());   
        }

        /// <summary>
        /// Contacts whose status is anything but offline sort before offline ones; within the same
        /// group names are compared with String.CompareTo. For example an online "Zed" comes before
        /// an offline "Ann".
        /// </summary>
        class ContactSort_ByName : IComparer
        {
            public int Compare(Object x, Object y)
            {
                if ((((Contact)x).Status) != Contact.ContactStatus.STATUS_OFFLINE
                    && ((Contact)y).Status == Contact.ContactStatus.STATUS_OFFLINE)
                {
                    return -1;
                }
                else if (((Contact)x).Status == Contact.ContactStatus.STATUS_OFFLINE
                    && ((Contact)y).Status != Contact.ContactStatus.STATUS_OFFLINE)
                {
                    return 1;
                }
                else
                {
                    return ((((Contact)x).Name).CompareTo(((Contact)y).Name));
                }
            }
        }

        /// <summary>
        /// Orders by quick-dial number ascending; equal numbers compare as 0.
        /// </summary>
        class ContactSort_ByQDial : IComparer
        {
            public int Compare(Object x, Object y)
            {
                if (((Contact)x).QuickDial < ((Contact)y).QuickDial)
                {
                    return -1;
                }
                else if (((Contact)x).QuickDial == ((Contact)y).QuickDial)
                {
                    return 0;
                }
                else
                {
                    return 1;
                }
            }
        }
    }
}
