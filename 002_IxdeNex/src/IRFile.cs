/*
 * Holds the descriptive text fields of an IR device file and its list of IRFunction entries, with
 * each field limited to a fixed length. The Index constants place the fields back to back: each
 * index is the previous index plus the previous length. For example, DescriptionIndex 70 =
 * RemoteModelIndex 50 + RemoteModelLen 20, and DeviceFamily ends at 230 + 20 = 250. The setters
 * enforce the limits; this class itself never reads or writes that layout.
 */
using System;
using System.Collections.Generic;

namespace IxdeNex
{
    public class IRFile
    {
        /// <summary>
        /// Largest lengths the setters accept; they also fix the spacing of the Index constants
        /// below.
        /// </summary>
        public const byte DeviceIDLen = 10;
        public const byte ManufacturerLen = 20;
        public const byte DeviceModelLen = 20;
        public const byte RemoteModelLen = 20;
        public const byte DescriptionLen = 100;
        public const byte FileNameLen = 50;
        public const byte LastModifiedLen = 10;
        public const byte DeviceFamilyLen = 20;
        /// <summary>
        /// Start positions of each field; changing a Len value means shifting every later index by
        /// the same amount.
        /// </summary>
        public const byte DeviceIDIndex = 0;
        public const byte ManufacturerIndex = 10;
        public const byte DeviceModelIndex = 30;
        public const byte RemoteModelIndex = 50;
        public const byte DescriptionIndex = 70;
        public const byte FileNameIndex = 170;
        public const byte LastModifiedIndex = 220;
        public const byte DeviceFamilyIndex = 230;

        /// <summary>
        /// Backing fields start as empty strings, so every getter on a new IRFile returns "" rather
        /// than null.
        /// </summary>
        string deviceid = "";
        string manufacturer = "";
        string devicemodel = "";
        string remotemodel = "";
        string description = "";
        string filename = "";
        string lastmodified = "";
        string devicefamily = "";


        /// <summary>
        /// Every property below follows one pattern: return the field, or reject a value longer
        /// than its Len constant and leave the stored value unchanged.
        /// </summary>
        public String DeviceID
        {
            get
            {
                return deviceid;
            }
            set
            {
                // The check uses string.Length, so the limit counts characters; exactly 10 is
                // accepted and 11 throws ArgumentOutOfRangeException. A null value fails at
                // value.Length before any check.
                if (value.Length > IRFile.DeviceIDLen)
                    throw new ArgumentOutOfRangeException("DeviceID length greater than " + IRFile.DeviceIDLen + " bytes");
                else
                    deviceid = value;
            }
        }

        public String Manufacturer
        {
            get
            {
                return manufacturer;
            }
            set
            {
                if (value.Length > IRFile.ManufacturerLen)
                    throw new ArgumentOutOfRangeException("Manufacturer length greater than " + IRFile.ManufacturerLen + " bytes");
                else
                    manufacturer = value;
            }
        }

        public String DeviceModel
        {
            get
            {
                return devicemodel;
            }
            set
            {
                if (value.Length > IRFile.DeviceModelLen)
                    throw new ArgumentOutOfRangeException("DeviceModel length greater than " + IRFile.DeviceModelLen + " bytes");
                else
                    devicemodel = value;
            }
        }

        public String RemoteModel
        {
            get
            {
                return remotemodel;
            }
            set
            {
                if (value.Length > IRFile.RemoteModelLen)
                    throw new ArgumentOutOfRangeException("RemoteModel length greater than " + IRFile.RemoteModelLen + " bytes");
                else
                    remotemodel = value;
            }
        }

        public String Description
        {
            get
            {
                return description;
            }
            set
            {
                // Description allows the longest text, up to 100 characters.
                if (value.Length > IRFile.DescriptionLen)
                    throw new ArgumentOutOfRangeException("Description length greater than " + IRFile.DescriptionLen + " bytes");
                else
                    description = value;
            }
        }

        public String FileName
        {
            get
            {
                return filename;
            }
            set
            {
                if (value.Length > IRFile.FileNameLen)
                    throw new ArgumentOutOfRangeException("FileName length greater than " + IRFile.FileNameLen + " bytes");
                else
                    filename = value;
            }
        }

        public String LastModified
        {
            get
            {
                return lastmodified;
            }
            set
            {
                if (value.Length > IRFile.LastModifiedLen)
                    throw new ArgumentOutOfRangeException("LastModified length greater than " + IRFile.LastModifiedLen + " bytes");
                else
                    lastmodified = value;
            }
        }

        public String DeviceFamily
        {
            get
            {
                return devicefamily;
            }
            set
            {
                if (value.Length > IRFile.DeviceFamilyLen)
                    throw new ArgumentOutOfRangeException("DeviceFamily length greater than " + IRFile.DeviceFamilyLen + " bytes");
                else
                    devicefamily = value;
            }
        }

        //collection
        public List<IRFunction> IRFunctions = new List<IRFunction>();

    }
}
