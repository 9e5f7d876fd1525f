/*
 * Hands an email over to Outlook through COM late binding, with every field read from per-user
 * Visual Basic program settings under one fixed application and section name. Main reads the input
 * keys, fills in a default tag, calls SendMail, and then resets every input to "" or "0" so a
 * later run does not pick up stale values. SendMail stores some values under a second set of key
 * names and optionally starts Outlook. It then builds a mail item, fills its recipients, subject,
 * bodies, attachments and importance, and either shows or sends it. Errors inside SendMail are
 * shown in a message box and swallowed, so Main's reset still runs after a failed mail.
 */
using System;
using System.Diagnostics;
using System.Linq;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace SendeEmailToOutlook
{
	/// <summary>
	/// Compiled as a Visual Basic module: all members are static and callable without an instance.
	/// </summary>
	[StandardModule]
	internal sealed class Module1
	{
		/// <summary>
		/// COM automation of Outlook and the message box run on this thread, which is marked
		/// single-threaded apartment.
		/// </summary>
		[STAThread]
		public static void Main()
		{
			// Each key falls back to "" when it is absent, so the values passed on are never null.
			string sALTATECNummer = Module1.getREG("Outlook_DotNet_ALTATECNummer", "");
			string sASPNummer = Module1.getREG("Outlook_DotNet_ASPNummer", "");
			string sTo = Module1.getREG("Outlook_DotNet_To", "");
			string sCc = Module1.getREG("Outlook_DotNet_Cc", "");
			string sBcc = Module1.getREG("Outlook_DotNet_Bcc", "");
			string sBetreff = Module1.getREG("Outlook_DotNet_Betreff", "");
			string sBodyTEXT = Module1.getREG("Outlook_DotNet_BodyTEXT", "");
			string sBodyHTML = Module1.getREG("Outlook_DotNet_BodyHTML", "");
			string sProjektnummer = Module1.getREG("Outlook_DotNet_Projektnummer", "");
			string sKZ = Module1.getREG("Outlook_DotNet_KZ", "");
			string sAnhaenge = Module1.getREG("Outlook_DotNet_Anhaenge", "");
			string sPrio = Module1.getREG("Outlook_DotNet_Prio", "");
			// ToBoolean accepts "True"/"False" or a number, and a nonzero number means true, so
			// "0" gives false and "1" gives true.
			bool GleichSendenJN = Conversions.ToBoolean(Module1.getREG("Outlook_DotNet_GleichSendenJN", "0"));
			bool OutlookStartenJN = Conversions.ToBoolean(Module1.getREG("Outlook_DotNet_OutlookStartenJN", "0"));
			// An empty tag becomes "OA" before it reaches SendMail.
			if (Operators.CompareString(sKZ, "", false) == 0)
			{
				sKZ = "OA";
			}
			// The argument for a complete body text is always true here, so SendMail writes "1"
			// for that key.
			Module1.SendMail(sALTATECNummer, sASPNummer, sTo, sCc, sBcc, sBetreff, sBodyTEXT, sBodyHTML, sKZ, sAnhaenge, sPrio, GleichSendenJN, OutlookStartenJN, true, sProjektnummer);
			// The keys cleared here are only the Outlook_DotNet_ inputs, and the OutlookDotNet_
			// keys written by SendMail stay in place.
			Module1.WriteReg("Outlook_DotNet_ALTATECNummer", "");
			Module1.WriteReg("Outlook_DotNet_ASPNummer", "");
			Module1.WriteReg("Outlook_DotNet_To", "");
			Module1.WriteReg("Outlook_DotNet_Cc", "");
			Module1.WriteReg("Outlook_DotNet_Bcc", "");
			Module1.WriteReg("Outlook_DotNet_Projektnummer", "");
			Module1.WriteReg("Outlook_DotNet_Betreff", "");
			Module1.WriteReg("Outlook_DotNet_BodyTEXT", "");
			Module1.WriteReg("Outlook_DotNet_BodyHTML", "");
			Module1.WriteReg("Outlook_DotNet_KZ", "");
			Module1.WriteReg("Outlook_DotNet_Anhaenge", "");
			Module1.WriteReg("Outlook_DotNet_Prio", "");
			Module1.WriteReg("Outlook_DotNet_GleichSendenJN", "0");
			Module1.WriteReg("Outlook_DotNet_OutlookStartenJN", "0");
		}

		public static void SendMail(string sALTATECNummer, string sASPNummer, string sTo, string sCc, string sBcc, string sBetreff, string sBodyTEXT, string sBodyHTML, string sKZ, string sAnhaenge, string sPrio, bool bGleichSendenJN, bool bOutlookStartenJN, bool bBodyTextKomplettJN, string sProjektnummer)
		{
			try
			{
				// These keys use a different prefix from Main's inputs and keep their values after
				// the program ends.
				Module1.WriteReg("OutlookDotNet_ALTATECNummer", sALTATECNummer);
				Module1.WriteReg("OutlookDotNet_ASPNummer", sASPNummer);
				Module1.WriteReg("OutlookDotNet_KZ", sKZ);
				Module1.WriteReg("OutlookDotNet_Projektnr", sProjektnummer);
				if (bBodyTextKomplettJN)
				{
					Module1.WriteReg("OutlookDotNet_BodyTextKomplettJN", "1");
				}
				else
				{
					Module1.WriteReg("OutlookDotNet_BodyTextKomplettJN", "0");
				}
				// Outlook is started only when no process named "outlook" exists, and
				// Process.Start does not wait for it to finish loading.
				if (bOutlookStartenJN)
				{
					Process[] outlookProcesses = Process.GetProcessesByName("outlook");
					if (outlookProcesses.Count<Process>() == 0)
					{
						Process.Start("outlook");
					}
				}
				// CreateItem with 0 asks Outlook for a new mail item.
				object oMail = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(RuntimeHelpers.GetObjectValue(Interaction.CreateObject("Outlook.Application", "")), null, "CreateItem", new object[]
				{
					0
				}, null, null, null));
				object[] aArgsRef;
				bool[] aCopyBackRef;
				// A field is added only when it contains "@", so an empty or address-less value
				// adds no recipient. The whole string goes to Recipients.Add as one entry.
				if (Strings.InStr(sTo, "@", CompareMethod.Binary) != 0)
				{
					object oRecipientsTo = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(oMail, null, "Recipients", new object[0], null, null, null));
					string sMethodTo = "Add";
					object[] aArgsTo = new object[]
					{
						sTo
					};
					aArgsRef = aArgsTo;
					bool[] aCopyBackTo = new bool[]
					{
						true
					};
					aCopyBackRef = aCopyBackTo;
					// The copy-back array marks the argument as ByRef, so a value changed by Add
					// is written back into sTo on the next lines.
					object oRecipientTo = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(oRecipientsTo, null, sMethodTo, aArgsTo, null, null, aCopyBackTo));
					if (aCopyBackRef[0])
					{
						sTo = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(aArgsRef[0]), typeof(string));
					}
					// Recipient type 1 is To, and the Cc and Bcc blocks below set 2 and 3.
					NewLateBinding.LateSet(RuntimeHelpers.GetObjectValue(oRecipientTo), null, "type", new object[]
					{
						1
					}, null, null);
				}
				if (Strings.InStr(sCc, "@", CompareMethod.Binary) != 0)
				{
					object oRecipientsCc = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(oMail, null, "Recipients", new object[0], null, null, null));
					string sMethodCc = "Add";
					object[] aArgsCc = new object[]
					{
						sCc
					};
					aArgsRef = aArgsCc;
					bool[] aCopyBackCc = new bool[]
					{
						true
					};
					aCopyBackRef = aCopyBackCc;
					object oRecipientCc = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(oRecipientsCc, null, sMethodCc, aArgsCc, null, null, aCopyBackCc));
					if (aCopyBackRef[0])
					{
						sCc = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(aArgsRef[0]), typeof(string));
					}
					NewLateBinding.LateSet(RuntimeHelpers.GetObjectValue(oRecipientCc), null, "type", new object[]
					{
						2
					}, null, null);
				}
				if (Strings.InStr(sBcc, "@", CompareMethod.Binary) != 0)
				{
					object oRecipientsBcc = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(oMail, null, "Recipients", new object[0], null, null, null));
					string sMethodBcc = "Add";
					object[] aArgsBcc = new object[]
					{
						sBcc
					};
					aArgsRef = aArgsBcc;
					bool[] aCopyBackBcc = new bool[]
					{
						true
					};
					aCopyBackRef = aCopyBackBcc;
					object oRecipientBcc = RuntimeHelpers.GetObjectValue(NewLateBinding.LateGet(oRecipientsBcc, null, sMethodBcc, aArgsBcc, null, null, aCopyBackBcc));
					if (aCopyBackRef[0])
					{
						sBcc = (string)Conversions.ChangeType(RuntimeHelpers.GetObjectValue(aArgsRef[0]), typeof(string));
					}
					NewLateBinding.LateSet(RuntimeHelpers.GetObjectValue(oRecipientBcc), null, "type", new object[]
					{
						3
					}, null, null);
				}
				NewLateBinding.LateSet(oMail, null, "Subject", new object[]
				{
					sBetreff
				}, null, null);
				NewLateBinding.LateSet(oMail, null, "Body", new object[]
				{
					sBodyTEXT
				}, null, null);
				// HTMLBody is set after Body, so a non-empty HTML text takes over the message
				// content. An empty one leaves the plain text.
				if (Operators.CompareString(sBodyHTML, "", false) != 0)
				{
					NewLateBinding.LateSet(oMail, null, "HTMLBody", new object[]
					{
						sBodyHTML
					}, null, null);
				}
				// Sets a custom message class on the item instead of the standard note class.
				NewLateBinding.LateSet(oMail, null, "MessageClass", new object[]
				{
					"IPM.Note.altatecEmail"
				}, null, null);
				// A value without "|" is one path. With "|", the value is split into several
				// paths, and each one is trimmed and attached only if the file exists.
				if (Operators.CompareString(sAnhaenge.Trim(), "", false) != 0)
				{
					if (Strings.InStr(sAnhaenge, "|", CompareMethod.Binary) == 0)
					{
						if (Module1.FileExists(sAnhaenge.Trim()))
						{
							NewLateBinding.LateCall(NewLateBinding.LateGet(oMail, null, "Attachments", new object[0], null, null, null), null, "add", new object[]
							{
								sAnhaenge.Trim()
							}, null, null, null, true);
						}
					}
					else
					{
						sAnhaenge = sAnhaenge.Trim();
						// Example: "a.pdf | b.pdf" becomes "a.pdf | b.pdf|", which splits into
						// "a.pdf ", " b.pdf" and "". After trimming, the empty last part fails
						// FileExists and is skipped.
						if (Operators.CompareString(Strings.Right(sAnhaenge, 1), "|", false) != 0)
						{
							sAnhaenge += "|";
						}
						string[] aAnhaenge = Strings.Split(sAnhaenge, "|", -1, CompareMethod.Binary);
						int iMax = Information.UBound(aAnhaenge, 1);
						int i = 0;
						while (i <= iMax)
						{
							if (Module1.FileExists(aAnhaenge[i].Trim()))
							{
								NewLateBinding.LateCall(NewLateBinding.LateGet(oMail, null, "Attachments", new object[0], null, null, null), null, "add", new object[]
								{
									aAnhaenge[i].Trim()
								}, null, null, null, true);
							}
							i++;
						}
					}
				}
				// The comparison ignores case. "niedrig", "low" or "0" gives 0, and "hoch", "high"
				// or "2" gives 2.
				string sPrioKlein = sPrio.ToLower();
				if (Operators.CompareString(sPrioKlein, "niedrig", false) == 0 || Operators.CompareString(sPrioKlein, "low", false) == 0 || Operators.CompareString(sPrioKlein, "0", false) == 0)
				{
					NewLateBinding.LateSet(oMail, null, "Importance", new object[]
					{
						0
					}, null, null);
				}
				else if (Operators.CompareString(sPrioKlein, "hoch", false) == 0 || Operators.CompareString(sPrioKlein, "high", false) == 0 || Operators.CompareString(sPrioKlein, "2", false) == 0)
				{
					NewLateBinding.LateSet(oMail, null, "Importance", new object[]
					{
						2
					}, null, null);
				}
				else
				{
					// Any other text, including an empty one, gives normal importance 1.
					NewLateBinding.LateSet(oMail, null, "Importance", new object[]
					{
						1
					}, null, null);
				}
				// Without immediate sending, the mail only opens for the user to edit and send.
				if (!bGleichSendenJN)
				{
					NewLateBinding.LateCall(oMail, null, "Display", new object[0], null, null, null, true);
				}
				else
				{
					NewLateBinding.LateCall(oMail, null, "Send", new object[0], null, null, null, true);
				}
				oMail = null;
			}
			catch (Exception ex)
			{
				// The error is recorded for the VB runtime, shown, and then cleared, and nothing
				// is rethrown to Main.
				ProjectData.SetProjectError(ex);
				Interaction.MsgBox(ex.Message, MsgBoxStyle.OkOnly, null);
				ProjectData.ClearProjectError();
			}
		}

		public static string getREG(string Key, string DefaultVal)
		{
			// GetSetting reads the per-user VB program settings registry area under this
			// application and section pair, and WriteReg writes to the same pair.
			return Interaction.GetSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", Key, DefaultVal);
		}

		public static void WriteReg(string sKey, string sWert)
		{
			Interaction.SaveSetting("Lantelix EDV - Dienstleistungen", "ALTATEC", sKey, sWert);
		}

		public static bool FileExists(string sDatei)
		{
			bool result;
			try
			{
				// Any exception, for example from an invalid path, is turned into false, so
				// callers only ever get true or false.
				result = SendeEmailToOutlook.My.MyProject.Computer.FileSystem.FileExists(sDatei);
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				result = false;
				ProjectData.ClearProjectError();
			}
			return result;
		}
	}
}
