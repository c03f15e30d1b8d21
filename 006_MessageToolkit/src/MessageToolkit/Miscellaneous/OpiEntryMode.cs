using System;
using MessageToolkit.Log;

namespace MessageToolkit.Miscellaneous
{
	/// <summary>
	/// Maps three-character acquirer entry modes and local issuer ids to interface codes.
	/// </summary>
	public static class OPIEntryMode
	{
		// Extention class based on AcquirerMode to get OPIEntryMode
		public static string GetOPIEntryMode(this string ob, string verificationMode = null)
		{
			var retVal = ob;
			var vmode = (verificationMode == null) ? "" : verificationMode;

			// Only three-character codes are translated. Input of any other length is returned as
			// given.
			if (retVal.Length != 3)
			{
				return retVal;
			}

			// The second character selects the variant, and the third is ignored.
			string subCode = retVal.Substring(1, 1);
			switch (retVal.Substring(0, 1))
			{
				// if mode = E:?, return OPIEntryMode is "10" 
				case "E":
					retVal = "10";
					break;

				// if mode = T:@, return OPIEntryMode is "20"
				// if mode = T:D or T:E or T:F or T:I or T:J, return OPIEntryMode is "21"
				case "T":
					// Under T, every subcode other than @ maps to 21.
					if (subCode == "@")
					{
						retVal = "20";
					}
					else
					{
						retVal = "21";
					}
					break;

				// if mode = L@ or LC, return OPIEntryMode is "11" or "12"
				case "L":
					if (subCode == "@")
					{
						retVal = "11";
					}
					else if (subCode == "C")
					{
						retVal = "12";
					}
					// For L, K, D and I, an unlisted subcode leaves the input unchanged, so "LX1"
					// stays "LX1". An unknown first letter gives an empty string.
					break;

				// if mode = K@ or KA/KB or KF or KC , return OPIEntryMode is "13" or "14" or "15" (KF with verification mode "4": "26") or "16"
				case "K":
					if (subCode == "@")
					{
						retVal = "13";
					}
					else if (subCode == "A" || subCode == "B")
					{
						retVal = "14";
					}
					else if (subCode == "F")
					{
						// The verification mode only matters for KF.
						if (vmode == "4")
						{
							retVal = "26";
						}
						else
						{
							retVal = "15";
						}
					}
					else if (subCode == "C")
					{
						retVal = "16";
					}
					break;

				// if mode = D@ or DA/DB or DC, return OPIEntryMode is "17" or "18" or "19"
				case "D":
					if (subCode == "@")
					{
						retVal = "17";
					}
					else if (subCode == "A" || subCode == "B")
					{
						retVal = "18";
					}
					else if (subCode == "C")
					{
						retVal = "19";
					}
					break;

				// if mode = I@ or IA/IB or IW or IC, return OPIEntryMode is "22" or "23" or "24" or "25"
				case "I":
					if (subCode == "@")
					{
						retVal = "22";
					}
					else if (subCode == "A" || subCode == "B")
					{
						retVal = "23";
					}
					else if (subCode == "W")
					{
						retVal = "24";
					}
					else if (subCode == "C")
					{
						retVal = "25";
					}
					break;
					
				default:
					retVal = String.Empty;
					break;
			}
			return retVal;
		}
	
		#region IssuerID
		
		public static string ConvertToOPIIssuer(this string localModeIssuerId)
		{
			// Matching is on the exact string, so "01" does not match "1" and falls to "31".
			switch (localModeIssuerId)
			{
				case "1": // VISA
					return "00";
				case "3": // MCD
					return "01";
				case "4": // AMX
					return "02";
				case "5": // JCB
					return "03";
				case "6": // CUP
					return "04";
				case "11": // CB
					return "05";
				case "68": // OKB
					return "06";
				case "14": // GUO
					return "19";
				default:
					return "31";
			}
		}
		
		#endregion
	}
}
