/*
 * Finds the volume serial number of a drive, given its drive letter, by querying WMI. Each public
 * entry point upper-cases the letter, stores it in tempString with a colon added, and then runs
 * one or both private lookups. The lookups match disks against tempString and write their result
 * into serialNumber and serialString, which the entry point returns. Neither field is cleared
 * between calls, so a lookup that finds no match returns whatever an earlier call left there.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using System.Management;//for inspecting the USB devices.

namespace GARDENOR
{
    public class USBSerialNumber
    {
        /// <summary>
        /// Set only by the lookups, from a path segment in the first lookup and from
        /// VolumeSerialNumber in the second.
        /// </summary>
        private string serialNumber;
        private string serialString;
        /// <summary>
        /// Normalised drive name shared with the lookups; it must be set before either lookup runs.
        /// </summary>
        private string tempString;

        public string getSerialStringFromDriveLetter(string driveLetter)
        {
            // A colon is added only when none is present, so "e" becomes "E:".
            tempString=driveLetter.ToUpper();
            if (!tempString.Contains(@":"))
            {
                tempString += @":";
            }
            try
            {
                getSerialStringFromDriveLetter_Internal_1(); //first method to get removable device info.
            }
            catch (Exception)
            {
                // Runs only if the first lookup throws; an exception from this second lookup
                // reaches the caller.
                getSerialStringFromDriveLetter_Internal_2(); //second method to get removable device info.
            }
            return serialString;
        }
        public string getSerialStringFromDriveLetterNew(string driveLetter)
        {
            tempString = driveLetter.ToUpper();
            if (!tempString.Contains(@":"))
            {
                tempString += @":";
            }
            try
            {
                // Exceptions are swallowed here, so a failure returns the previous serialString.
                getSerialStringFromDriveLetter_Internal_2(); //second method to get removable device info.
            }
            catch (Exception)
            {
            }
            return serialString;
        }
        public string getSerialNumberFromDriveLetter(string driveLetter)
        {
            tempString = driveLetter.ToUpper();
            if (!tempString.Contains(@":"))
            {
                tempString += @":";
            }
            // Shows the normalised name in a message box before the lookup, and no exception is
            // caught.
            MessageBox.Show(tempString);
            getSerialStringFromDriveLetter_Internal_2(); //second method to get removable device info.
            return serialNumber;
        }


        public static String ListDrives()
        {
            string tempList = string.Empty;
            ManagementObjectSearcher diskDrives = new ManagementObjectSearcher("Select * from Win32_DiskDrive");
            foreach (ManagementObject diskDrive in diskDrives.Get())
            {
                // The inner query does not depend on diskDrive, so each removable volume is listed
                // once per disk drive found.
                ManagementObjectSearcher logicalDisks = new ManagementObjectSearcher("Select * from Win32_LogicalDisk Where DriveType = 2");

                foreach (ManagementObject logicalDisk in logicalDisks.Get())
                {
                    tempList +=
                        logicalDisk["DeviceID"].ToString() +
                        " - " +
                        logicalDisk["VolumeSerialNumber"].ToString() +
                        "\n";
                }
            }
            return tempList;
        }

        //take and trim serialNumber from (drivename)
        private string getId(string _Input)
        {
            int _lastSlash = 0;
            int i = 0;

            // Takes the last backslash-separated segment and returns the text before its first
            // '&', so "A\B\C&D" gives "C". The loop stops on its first pass, which leaves
            // _lastSlash at the last index.
            string[] devIDWords = _Input.Split(new Char[] { '\\' });
            int length = devIDWords.Length - 1;

            for (i = length; i >= 0; i--)
            {
                _lastSlash = i;
                break;
            }

            return devIDWords[_lastSlash].Split(new Char[] { '&' })[0];
        }

        private string GetTrimmedString(string _Input)
        {
            int _firstSlash = 0;
            int _secondSlash = 0;

            // Returns the text between the first two double quotes, so x="E:" gives E:. With fewer
            // than two quotes the Substring call throws, which makes the public caller fall back
            // to the second lookup.
            _firstSlash = _Input.IndexOf("\"");
            _secondSlash = _Input.IndexOf("\"", _firstSlash + 1);

            return _Input.Substring(_firstSlash + 1, _secondSlash - _firstSlash - 1);
        }
        /// <summary>
        /// Scans disk drives, reads two properties through StringLookup keys, and takes the drive
        /// name and disk index from their quoted parts. It then matches removable logical disks on
        /// that index.
        /// </summary>
        private void getSerialStringFromDriveLetter_Internal_1()
        {
            string driveName;
            string[] diskParts;
            string diskIndex;

            ManagementObjectSearcher searcher = new ManagementObjectSearcher("Select * from Win32_DiskDrive");
            foreach (ManagementObject item in searcher.Get())
            {
                if (item[StringLookup.ag(1234098876)] == null)
                {
                    continue;
                }
                if (item[StringLookup.ag(1234098860)] != null)
                {
                    driveName = GetTrimmedString(item[StringLookup.ag(1234098876)].ToString());
                    diskParts = GetTrimmedString(item[StringLookup.ag(1234098860)].ToString()).Split(new char[] { ',' });
                    if (diskParts.Length == 0)
                    {
                        continue;
                    }
                    // Drops the first six characters of the first comma part, so "Disk #1" becomes
                    // "1". Fewer than six characters makes Remove throw.
                    diskIndex = diskParts[0].Remove(0, 6).Trim();
                    if (driveName != tempString)
                    {
                        continue;
                    }

                    ManagementObjectSearcher logicalDisks = new ManagementObjectSearcher("Select * from Win32_LogicalDisk Where DriveType = 2");
                    foreach (ManagementObject logicalDisk in logicalDisks.Get())
                    {
                        if (logicalDisk["DeviceID"] != null && logicalDisk["VolumeSerialNumber"] != null)
                        {
                            // The single & evaluates both comparisons. Either block writes both
                            // fields from the same property, and a later matching disk overwrites
                            // an earlier one.
                            if (logicalDisk["DeviceID"].ToString() == StringLookup.ag(1234098803) + diskIndex &
                                logicalDisk["VolumeSerialNumber"].ToString() == StringLookup.ag(1234098715))
                            {
                                serialNumber = getId(logicalDisk[StringLookup.ag(1234098709)].ToString());
                                serialString = logicalDisk[StringLookup.ag(1234098709)].ToString();
                            }
                            if (logicalDisk["DeviceID"].ToString() == StringLookup.ag(1234098803) + diskIndex &
                                logicalDisk["VolumeSerialNumber"].ToString() == StringLookup.ag(1234098695))
                            {
                                serialNumber = getId(logicalDisk[StringLookup.ag(1234098709)].ToString());
                                serialString = logicalDisk[StringLookup.ag(1234098709)].ToString();
                            }
                        }
                    }
                }
            }
            searcher.Dispose();
        }

        /// <summary>
        /// Walks from each disk drive to its partitions and from each partition to its logical
        /// disks through WMI associations. It matches the logical disk whose Name equals
        /// tempString.
        /// </summary>
        private void getSerialStringFromDriveLetter_Internal_2()
        {
            ManagementObject logicalDisk;
            ManagementObjectSearcher searcher2;

            ManagementObjectSearcher searcher =
            new ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive");

            foreach (ManagementObject wmi_HDo in searcher.Get())
            {
                logicalDisk = wmi_HDo;
                var temp = wmi_HDo.Properties["Name"].Value;
                searcher2 = new ManagementObjectSearcher("ASSOCIATORS OF {Win32_DiskDrive.DeviceID='" +
                                                  logicalDisk.Path.RelativePath + "'} WHERE AssocClass = Win32_DiskDriveToDiskPartition");
                // A failing association query, or a null property dereferenced inside, is
                // swallowed so the scan moves on to the next drive or partition.
                try
                {
                    foreach (ManagementObject partition in searcher2.Get())
                    {
                        //selecting relative partitions of the logical disk
                        ManagementObjectSearcher partitionSearcher =
                               new ManagementObjectSearcher("ASSOCIATORS OF {Win32_DiskPartition.DeviceID='" +
                                  partition.Path.RelativePath + "'} WHERE AssocClass = Win32_LogicalDiskToPartition");
                        try
                        {
                            foreach (ManagementObject wmi_HD in partitionSearcher.Get())
                            {

                                if (wmi_HD.Properties["Name"].Value.ToString() == tempString)
                                {
                                    foreach (PropertyData prop in wmi_HD.Properties)
                                    {
                                        // Writes every property of the matched volume to the
                                        // console before storing its serial.
                                        Console.WriteLine(prop.Name + ": " + prop.Value);
                                    }
                                    serialNumber = wmi_HD.Properties["VolumeSerialNumber"].Value.ToString();
                                    // Both fields get the same volume serial, unlike the first
                                    // lookup, which stores a trimmed id in serialNumber.
                                    serialString = serialNumber;
                                }
                            }
                        }
                        catch (Exception)
                        {
                        }
                    }
                }
                catch (Exception)
                {
                }
            }

            searcher.Dispose();
        }
    }
}
