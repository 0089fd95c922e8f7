/*
 * Edits named profiles, each kept in its own settings file: SaveSettings writes the form's
 * controls into the file for a profile name, and OnProfileChanged reads the same keys and sections
 * back, so the two lists must stay in step. Both first point the shared settings object at that
 * profile's file, and every read or write after that goes to it. When the stored mode is 6, saving
 * also fills a CncControl from the network and serial fields and sends it, using
 * ResolveLocalAddress to pick a local IPv4 address that shares the machine address's first three
 * parts. Several handlers call RefreshEnabledStates, which marks the form changed and enables
 * saving; the profile handlers use isDirty and lastSelectedIndex to offer a save before switching.
 * The remaining handlers validate or reformat text boxes, rebuild the template list from files
 * beside the program, and show FTDI device details on F12.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.IO.Ports;
using System.Net;
using System.Net.Sockets;
using System.Text.RegularExpressions;
using System.Windows.Forms;

using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;
using DevComponents.Editors;

using GARDENOR;

using NC9200;

public sealed partial class SettingsForm : Office2007Form {
	/// <summary>
	/// Writes every control into the named profile's file and, when the mode read back is 6, sends
	/// the network and serial fields to the adapter. Callers must pass the profile whose values the
	/// controls currently show; OnProfileChanged passes the earlier name before it loads the next
	/// one.
	/// </summary>
	private void SaveSettings(String profileName) {
		// Each profile is its own file, built from the data folder, the profile name and a fixed
		// suffix. Setting Path first is what sends every write below to that profile.
		// OnProfileChanged and OnNewProfileClick build the same path, so a change to this
		// expression must be made there too.
		settings.Path = AppPaths.GetDataPath() + profileName+StringResources.GetResourceString(-753103138 );
		// SaveSetting takes a key, the control and a section name. OnProfileChanged loads each
		// control with the same key and section, so adding, renaming or moving a setting here
		// needs the matching LoadSetting call there, or the value will not come back.
		settings.SaveSetting(StringResources.GetResourceString(-753074418 )	, ConnectionTypeCombo 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753083336 )	, AuthModeCombo	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753074351)	, LayoutCombo 	, StringResources.GetResourceString(-753074351));
		// The transfer mode (0 to 6) that MainForm and the adapter check below read.
		settings.WriteInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753077684), LayoutCombo.SelectedIndex);
		settings.SaveSetting(StringResources.GetResourceString(-753083164 )	, FontCombo 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753083176)	, ThemeCombo 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753086456)	, ColorModeCombo 	, StringResources.GetResourceString(-753095009 ));
		
		// These three store raw SelectedIndex values, so -1 is written when nothing is selected.
		// On load they pass through SelectIndex, which drops any index that no longer fits the
		// list.
		settings.WriteInteger(StringResources.GetResourceString(-753095009 ), StringResources.GetResourceString(-753083319), SortCombo.SelectedIndex);
		settings.WriteInteger(StringResources.GetResourceString(-753095009 ), StringResources.GetResourceString(-753083159 )	, ZoomCombo.SelectedIndex);
		settings.WriteInteger(StringResources.GetResourceString(-753095009 ), StringResources.GetResourceString(-753085441)	, AlignCombo.SelectedIndex);

		settings.SaveSetting(StringResources.GetResourceString(-753088280 )	, ServerText 	, StringResources.GetResourceString(-753104426 ));
		settings.SaveSetting(StringResources.GetResourceString(-753104392)	, PortText 	, StringResources.GetResourceString(-753104426));
		settings.SaveSetting(StringResources.GetResourceString(-753074290)	, ProxyPortText 	, StringResources.GetResourceString(-753104426 ));
		settings.SaveSetting(StringResources.GetResourceString(-753074274 )	, ProxyUserText 	, StringResources.GetResourceString(-753104426 ));
		settings.SaveSetting(StringResources.GetResourceString(-753074258)	, ProxyText 	, StringResources.GetResourceString(-753104426 ));		
		
		settings.SaveSetting(StringResources.GetResourceString(-753074308 )	, UserText 	, StringResources.GetResourceString(-753104491));
		
		settings.SaveSetting(StringResources.GetResourceString(-753086429 )	, LogPathText 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753074370)	, ServiceText 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753074367)	, ServiceNameText 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753086445 )	, LogFormatText 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753086402 )	, LogFileText 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753086386 )	, LogTimeText 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753086370 )	, LogLevelText 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753074251 )	, AutoStartCheck 	, StringResources.GetResourceString(-753088822 ));
		settings.SaveSetting(StringResources.GetResourceString(-753077615 )	, checkMinimizeToTray 	, StringResources.GetResourceString(-753088822 ));

		settings.SaveSetting(StringResources.GetResourceString(-753103125 )	, TitleText 	, StringResources.GetResourceString(-753104491 ));
		settings.SaveSetting(StringResources.GetResourceString(-753093211)	, DefaultTitleText 	, StringResources.GetResourceString(-753104491));

		settings.SaveSetting(StringResources.GetResourceString(-753074235 )	, aliasText 	, StringResources.GetResourceString(-753104491));
		settings.SaveSetting(StringResources.GetResourceString(-753074217 )	, separatorText 	, StringResources.GetResourceString(-753104491 ));
		settings.SaveSetting(StringResources.GetResourceString(-753074201 )	, suffixText 	, StringResources.GetResourceString(-753104491 ));
		settings.SaveSetting(StringResources.GetResourceString(-753074185)	, prefixText 	, StringResources.GetResourceString(-753104491));
		settings.SaveSetting(StringResources.GetResourceString(-753075193 )	, headerText 	, StringResources.GetResourceString(-753104491 ));
		settings.SaveSetting(StringResources.GetResourceString(-753075177)	, footerText 	, StringResources.GetResourceString(-753104491 ));
		settings.SaveSetting(StringResources.GetResourceString(-753075161 )	, labelText 	, StringResources.GetResourceString(-753104491 ));
		settings.SaveSetting(StringResources.GetResourceString(-753075145 )	, CommentText 	, StringResources.GetResourceString(-753104491 ));
		settings.SaveSetting(StringResources.GetResourceString(-753075129 )	, NoteText 	, StringResources.GetResourceString(-753104491 ));
		settings.SaveSetting(StringResources.GetResourceString(-753075113 )	, SubtitleText 	, StringResources.GetResourceString(-753104491 ));
		settings.SaveSetting(StringResources.GetResourceString(-753075097 )	, CaptionText 	, StringResources.GetResourceString(-753104491 ));
		settings.SaveSetting(StringResources.GetResourceString(-753092959 )	, DisplayCombo 	, StringResources.GetResourceString(-753104491 ));
		// Each binding's color is stored as the integer from GetOleColor, and OnProfileChanged
		// restores it with SetOleColor under the same key.
		settings.WriteInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753075082), bindingOne.GetOleColor());
		settings.WriteInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753075047), bindingFive.GetOleColor());
		settings.WriteInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753075032), bindingFour.GetOleColor());
		settings.WriteInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753075013), bindingThree.GetOleColor());
		settings.WriteInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753074998), bindingTwo.GetOleColor());
		settings.WriteInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753074979), bindingSix.GetOleColor());
		settings.WriteInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753074964), bindingSeven.GetOleColor());
		settings.WriteInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753074945), bindingEight.GetOleColor());
		settings.WriteInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753074930), bindingNine.GetOleColor());
		settings.WriteInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753074927), bindingTen.GetOleColor());
		settings.WriteInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753092915), bindingEleven.GetOleColor());
		
		settings.SaveSetting(StringResources.GetResourceString(-753083097 )	, HostText 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753083133)	, DatabaseText 	, StringResources.GetResourceString(-753095009));
		settings.SaveSetting(StringResources.GetResourceString(-753094745 )	, PasswordText 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753083147 )	, OpacityCombo 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753077671)	, FileListCombo 	, StringResources.GetResourceString(-753104491));
		
		settings.SaveSetting(StringResources.GetResourceString(-753074886)	, ServiceEnabledCheck 	, StringResources.GetResourceString(-753095009));
		
		settings.SaveSetting(StringResources.GetResourceString(-753074864 )	, CompressCheck 	, StringResources.GetResourceString(-753104491));
		settings.SaveSetting(StringResources.GetResourceString(-753074841 )	, ShowHintsCheck 	, StringResources.GetResourceString(-753104491));
		settings.SaveSetting(StringResources.GetResourceString(-753074826 )	, remarkText 	, StringResources.GetResourceString(-753104491));
		
		settings.SaveSetting(StringResources.GetResourceString(-753074770 )	, EnableLoggingCheck 	, StringResources.GetResourceString(-753095009));
		settings.SaveSetting(StringResources.GetResourceString(-753074789)	, AutoSaveCheck 	, StringResources.GetResourceString(-753104426));
		
		settings.SaveSetting(StringResources.GetResourceString(-753077749 )	, comboEncoding 	, StringResources.GetResourceString(-753076176));
		// The chosen template's Value is the full path that LoadProfileList stored. With no
		// selection an empty string is written, which never equals a listed file path, so no
		// template is reselected later.
		String s = String.Empty;
		if (comboLineEnding.SelectedItem != null) {
			s = ((ComboItem) comboLineEnding.SelectedItem).Value.ToString();
		}
		if (s == null) {
			s = String.Empty;
		}
		// LoadProfileList reads this same section and key to pick the template back out when it
		// rebuilds the list.
		settings.WriteString(StringResources.GetResourceString(-753076176 ), StringResources.GetResourceString(-753077713), s);

		// Starts at 1 for OptionOneRadio. The checks run in order, so if more than one later radio
		// were checked, the last one, OptionFourRadio, would win.
		int fileMode = 1;
		if (OptionTwoRadio.Checked) {
			fileMode = 2;
		}
		if (OptionThreeRadio.Checked) {
			fileMode = 3;
		}
		if (OptionFourRadio.Checked) {
			fileMode = 4;
		}
		// OnProfileChanged maps 2, 3 and 4 back to their radios, and LoadProfileList filters
		// templates against those same radios.
		settings.WriteInteger(StringResources.GetResourceString(-753076176 ), StringResources.GetResourceString(-753077697), fileMode);
		settings.SaveSetting(StringResources.GetResourceString(-753076146 )	, replaceText 	, StringResources.GetResourceString(-753076176 ));
		settings.SaveSetting(StringResources.GetResourceString(-753076065)	, searchText 	, StringResources.GetResourceString(-753076176));
		settings.SaveSetting(StringResources.GetResourceString(-753076022 )	, filterText 	, StringResources.GetResourceString(-753076176 ));
		settings.SaveSetting(StringResources.GetResourceString(-753074767 )	, tagText 	, StringResources.GetResourceString(-753076176 ));

		// Text rather than SelectedIndex is stored, so a delimiter typed into the combo is kept;
		// OnProfileChanged writes it straight back to Text.
		settings.WriteString(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753077618), comboDelimiter.Text);

		settings.SaveSetting(StringResources.GetResourceString(-753096786 )	, scopeText 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753096772 )	, clientIdText 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753096763)	, redirectText 	, StringResources.GetResourceString(-753095009));
		settings.SaveSetting(StringResources.GetResourceString(-753096726 )	, clientSecretText 	, StringResources.GetResourceString(-753095009 ));
		
		settings.SaveSetting(StringResources.GetResourceString(-753097716 )	, clientText 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753096963)	, checkUseSeparator 	, StringResources.GetResourceString(-753095009));
		settings.SaveSetting(StringResources.GetResourceString(-753096956 )	, checkUseSuffix 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753097702 )	, checkFlushOnWrite 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753084394)	, marginText 	, StringResources.GetResourceString(-753095009));
		settings.SaveSetting(StringResources.GetResourceString(-753084377 )	, paddingText 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753084352 )	, spacingText 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753094965 )	, heightText 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753094933 )	, depthText 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753095005 )	, textFileBase 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753074728 ), checkFileReadOnly, StringResources.GetResourceString(-753095009));
		settings.SaveSetting(StringResources.GetResourceString(-753094871)	, SourceCombo 	, StringResources.GetResourceString(-753095009));
		settings.SaveSetting(StringResources.GetResourceString(-753094901 )	, TargetCombo 	, StringResources.GetResourceString(-753095009 ));
		settings.SaveSetting(StringResources.GetResourceString(-753074714 ), MirrorCombo, StringResources.GetResourceString(-753095009));
		
		// Reads back the LayoutCombo index written near the top of this method. Only the value 6
		// goes on to store the address fields and program the adapter; for every other mode saving
		// ends here.
		if (settings.ReadInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753077684), 0) == 6) {
			// These five fields are written only in mode 6, yet OnProfileChanged loads them for
			// every profile. In other modes they come back as whatever the file last held for
			// them, or empty.
			settings.SaveSetting(StringResources.GetResourceString(-753083303)	, actionText 	, StringResources.GetResourceString(-753095009 ));
			settings.SaveSetting(StringResources.GetResourceString(-753083349)	, QuaternaryText 	, StringResources.GetResourceString(-753095009 ));
			settings.SaveSetting(StringResources.GetResourceString(-753083250)	, TertiaryText 	, StringResources.GetResourceString(-753095009 ));
			settings.SaveSetting(StringResources.GetResourceString(-753083226)	, SecondaryText	, StringResources.GetResourceString(-753095009 ));
			settings.SaveSetting(StringResources.GetResourceString(-753083116)	, ShowPreviewCheck, StringResources.GetResourceString(-753095009 ));

			// The adapter object lives only for this save. It is closed both on the parse-failure
			// path and after sending.
			CncControl cnc = new CncControl();
			cnc.MaskinNum = StringResources.GetResourceString(-753092737 );
			// ResolveLocalAddress looks for a host IPv4 address sharing the first three parts of
			// QuaternaryText. If the host has no IPv4 address at all, it shows its own message and
			// returns null, and that null is assigned here as it is.
			cnc.sLocalIp = ResolveLocalAddress(QuaternaryText.Text);

			cnc.MAC = actionText.Text;
			cnc.MachineIP = QuaternaryText.Text;
			cnc.GW = SecondaryText.Text;
			cnc.NM = TertiaryText.Text;
			// SendTimeout here, and iRecBreak and iKT below, get fixed values rather than values
			// from the form.
			cnc.SendTimeout = 0;
			// Empty, non-numeric or beyond Int32 text stops here after the profile file has
			// already been written; the adapter is not programmed and the connection is closed.
			int recTimeout, bufSize, baud, dataBits, charDelay;
			if (!int.TryParse(HostText.Text, out recTimeout) || !int.TryParse(OpacityCombo.Text, out bufSize)
				|| !int.TryParse(AuthModeCombo.Text, out baud) || !int.TryParse(FontCombo.Text, out dataBits)
				|| !int.TryParse(DatabaseText.Text, out charDelay)) {
				MessageBox.Show(StringResources.GetResourceString(-753077564 ),StringResources.GetResourceString(-753082888  ), MessageBoxButtons.OK, MessageBoxIcon.Hand);
				cnc.Close();
				return;
			}
			// The five parsed numbers come from boxes whose names do not match their use: HostText
			// gives RecTimeout, OpacityCombo gives BufSize, AuthModeCombo gives iBaud, FontCombo
			// gives iData and DatabaseText gives iCharDelay. Changing any of those controls
			// changes what the adapter receives.
			cnc.RecTimeout = recTimeout;
			cnc.iRecBreak = 0;
			cnc.BufSize = bufSize;
			cnc.iBaud = baud;
			cnc.iData = dataBits;
			cnc.iKT = 60;
			cnc.iCharDelay = charDelay;
			// ShowPreviewCheck also drives OnDhcpCheckedChanged, which disables the
			// QuaternaryText, TertiaryText and SecondaryText boxes when it is checked. Their text
			// is still read and sent here.
			cnc.bDHCP = ShowPreviewCheck.Checked;

			cnc.MaskinNum = StringResources.GetResourceString(-753092737);
			cnc.UnitName = profileName;
			// ZoomCombo's index is cast to System.IO.Ports.Parity, whose values run None 0, Odd 1,
			// Even 2, Mark 3 and Space 4, and the adapter uses a different order. Example: index 1
			// casts to Parity.Odd and gives iParity 2, while index 2 is Even and gives 1. An index
			// of -1 or above 4 matches no case and leaves iParity as the new CncControl set it.
			switch ((Parity) ZoomCombo.SelectedIndex) {
				case Parity.Even:
					cnc.iParity = 1;break;
				case Parity.None:
					cnc.iParity = 0;break;
				case Parity.Odd:
					cnc.iParity = 2;break;
				case Parity.Mark:
					cnc.iParity = 3;break;
				case Parity.Space:
					cnc.iParity = 4;break;
			}
			// SortCombo's index picks the protocol code: 0 gives 11, 1 gives 12, 2 gives 13, 3
			// gives 24 and 4 gives 10. Any other index, including -1 when nothing is selected,
			// leaves iProt as constructed.
			switch (SortCombo.SelectedIndex) {
				case 0:
					cnc.iProt = 11;break;
				case 1:
					cnc.iProt = 12;break;
				case 2:
					cnc.iProt = 13;break;
				case 3:
					cnc.iProt = 24;break;
				case 4:
					cnc.iProt = 10;break;
				case 5:
					// Index 5 only shows the message. iProt stays as constructed, and the method
					// goes on to send.
					MessageBox.Show(StringResources.GetResourceString(-753077576 ), StringResources.GetResourceString(-753082888), MessageBoxButtons.OK, MessageBoxIcon.Hand);
					break;
			}
			// WaitXON is 1 only for protocol code 13, which comes from SortCombo index 2.
			if (cnc.iProt == 13) {
				cnc.WaitXON = 1;
			} else {
				cnc.WaitXON = 0;
			}
			
			// The unit's address is the profile's UnitAddress setting; without one, the code's own.
			if (!cnc.SendSettings(settings.ReadString(StringResources.GetResourceString(-753095009), "UnitAddress", StringResources.GetResourceString(-753085930)))) {
				// A false result from SendSettings shows the same message as a number that fails
				// to parse. The profile file itself was already written in both cases.
				MessageBox.Show(StringResources.GetResourceString(-753077564 ),StringResources.GetResourceString(-753082888  ), MessageBoxButtons.OK, MessageBoxIcon.Hand);
			}
			// Reached whether or not the send succeeded, so the adapter is closed on every path
			// past the number check.
			cnc.Close();
		}
	}


	public static String ResolveLocalAddress(String address) {
		IPHostEntry entry = Dns.GetHostEntry(Dns.GetHostName());
		// A blank address splits into one empty part, which fails the length test below, so only
		// the second pass can return a value.
		String[] sIp = address.Split(new Char[] { '.' });
    	// First pass: returns the first IPv4 address, in the resolver's order, that shares the
    	// first three dotted parts with the target.
    	foreach (IPAddress item in entry.AddressList){
			if (item.AddressFamily == AddressFamily.InterNetwork) {
				String[] sLocIp = item.ToString().Split(new Char[] { '.' });

				// Both arrays need at least three parts so the index reads below cannot go out of
				// range on a short or empty address.
				if (sIp.Length >= 3 && sLocIp.Length >= 3
					&& sIp[0] == sLocIp[0]
					&& sIp[1] == sLocIp[1]
					&& sIp[2] == sLocIp[2]) {
					return item.ToString();
				}
			}
		}
		
		// Second pass: returns the first IPv4 address of any network. Any host with an IPv4
		// address therefore gets a non-null result, even when none shares the target's first three
		// parts.
		foreach (IPAddress item in entry.AddressList){
			if (item.AddressFamily == AddressFamily.InterNetwork) {
				return item.ToString();
			}
		}
		// Reached only when the host name resolves to no IPv4 address; the caller gets null after
		// the message.
		MessageBox.Show(StringResources.GetResourceString(-753082950 ), StringResources.GetResourceString(-753082888 ), MessageBoxButtons.OK, MessageBoxIcon.Hand);
		return null;
	}
	
	/// <summary>
	/// Shows the chosen profile: an unsaved earlier profile is offered for saving first, then every
	/// control SaveSettings writes is loaded from the chosen profile's file, and the name becomes
	/// what GetSelectedName returns.
	/// </summary>
	private void OnProfileChanged(object sender, EventArgs e) {
		// -1 arrives when the combo's selection is cleared. Nothing is loaded and
		// lastSelectedIndex is kept.
		if (ProfileCombo.SelectedIndex == -1) {
			return;
		}
		// The prompt appears only when there was an earlier profile, it differs from the new
		// choice, and its index still exists in the list. So reselecting the same profile does not
		// prompt, and a shortened list is never indexed past its end.
		if (isDirty && lastSelectedIndex != -1 && lastSelectedIndex != ProfileCombo.SelectedIndex && lastSelectedIndex < ProfileCombo.Items.Count) {
			String message = String.Format(language.GetText(StringResources.GetResourceString(-753074495 )), String.Empty);
			String caption = String.Format(language.GetText(StringResources.GetResourceString(-753074464 )), String.Empty);
			if (MessageBox.Show(message, caption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes) {
				// The combo already shows the new choice, so the earlier profile is named through
				// lastSelectedIndex. SaveSettings points settings.Path at that profile before the
				// new one is loaded below.
				SaveSettings(ProfileCombo.Items[lastSelectedIndex].ToString());
			}
		}
		// Recorded before loading, so the next change is compared against this profile.
		lastSelectedIndex = ProfileCombo.SelectedIndex;
		String name = ProfileCombo.Items[lastSelectedIndex].ToString();
		// From here on, every read targets the chosen profile's file.
		settings.Path = AppPaths.GetDataPath() + name + StringResources.GetResourceString(-753103138);
		// Each LoadSetting mirrors a SaveSetting with the same key and section, with an empty
		// string as the fallback when the file lacks the key.
		settings.LoadSetting(StringResources.GetResourceString(-753074418 ), ConnectionTypeCombo, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753083336 ), AuthModeCombo, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753074351), LayoutCombo, StringResources.GetResourceString(-753074351), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753083164 ), FontCombo, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753083176), ThemeCombo, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753086456), ColorModeCombo, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753088280 ), ServerText, StringResources.GetResourceString(-753104426 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753104392), PortText, StringResources.GetResourceString(-753104426), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753074290), ProxyPortText, StringResources.GetResourceString(-753104426 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753074274 ), ProxyUserText, StringResources.GetResourceString(-753104426 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753074258), ProxyText, StringResources.GetResourceString(-753104426 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753074308 ), UserText, StringResources.GetResourceString(-753104491), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753086429 ), LogPathText, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753074370), ServiceText, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753074367), ServiceNameText, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753086445 ), LogFormatText, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753086402 ), LogFileText, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753086386 ), LogTimeText, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753086370 ), LogLevelText, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753074251 ), AutoStartCheck, StringResources.GetResourceString(-753088822 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753077615 ), checkMinimizeToTray, StringResources.GetResourceString(-753088822 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753103125 ), TitleText, StringResources.GetResourceString(-753104491 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753093211), DefaultTitleText, StringResources.GetResourceString(-753104491), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753074235 ), aliasText, StringResources.GetResourceString(-753104491), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753074217 ), separatorText, StringResources.GetResourceString(-753104491 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753074201 ), suffixText, StringResources.GetResourceString(-753104491 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753074185), prefixText, StringResources.GetResourceString(-753104491), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753075193 ), headerText, StringResources.GetResourceString(-753104491 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753075177), footerText, StringResources.GetResourceString(-753104491 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753075161 ), labelText, StringResources.GetResourceString(-753104491 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753075145 ), CommentText, StringResources.GetResourceString(-753104491 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753075129 ), NoteText, StringResources.GetResourceString(-753104491 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753075113 ), SubtitleText, StringResources.GetResourceString(-753104491 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753075097 ), CaptionText, StringResources.GetResourceString(-753104491 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753092959 ), DisplayCombo, StringResources.GetResourceString(-753104491 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753083097 ), HostText, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753083133), DatabaseText, StringResources.GetResourceString(-753095009), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753094745 ), PasswordText, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753083147 ), OpacityCombo, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753077671), FileListCombo, StringResources.GetResourceString(-753104491), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753074886), ServiceEnabledCheck, StringResources.GetResourceString(-753095009), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753074864 ), CompressCheck, StringResources.GetResourceString(-753104491), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753074841 ), ShowHintsCheck, StringResources.GetResourceString(-753104491), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753074826 ), remarkText, StringResources.GetResourceString(-753104491), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753074770 ), EnableLoggingCheck, StringResources.GetResourceString(-753095009), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753074789), AutoSaveCheck, StringResources.GetResourceString(-753104426), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753077749 ), comboEncoding, StringResources.GetResourceString(-753076176), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753076146 ), replaceText, StringResources.GetResourceString(-753076176 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753076065), searchText, StringResources.GetResourceString(-753076176), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753076022 ), filterText, StringResources.GetResourceString(-753076176 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753074767 ), tagText, StringResources.GetResourceString(-753076176 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753096786 ), scopeText, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753096772 ), clientIdText, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753096763), redirectText, StringResources.GetResourceString(-753095009), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753096726 ), clientSecretText, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753097716 ), clientText, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753096963), checkUseSeparator, StringResources.GetResourceString(-753095009), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753096956 ), checkUseSuffix, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753097702 ), checkFlushOnWrite, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753084394), marginText, StringResources.GetResourceString(-753095009), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753084377 ), paddingText, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753084352 ), spacingText, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753094965 ), heightText, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753094933 ), depthText, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753095005 ), textFileBase, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753074728 ), checkFileReadOnly, StringResources.GetResourceString(-753095009), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753094871), SourceCombo, StringResources.GetResourceString(-753095009), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753094901 ), TargetCombo, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753074714 ), MirrorCombo, StringResources.GetResourceString(-753095009), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753083303), actionText, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753083349), QuaternaryText, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753083250), TertiaryText, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753083226), SecondaryText, StringResources.GetResourceString(-753095009 ), String.Empty);
		settings.LoadSetting(StringResources.GetResourceString(-753083116), ShowPreviewCheck, StringResources.GetResourceString(-753095009 ), String.Empty);
		// A missing index reads as -1, which SelectIndex accepts and which clears the selection.
		SelectIndex(SortCombo, settings.ReadInteger(StringResources.GetResourceString(-753095009 ), StringResources.GetResourceString(-753083319), -1));
		SelectIndex(ZoomCombo, settings.ReadInteger(StringResources.GetResourceString(-753095009 ), StringResources.GetResourceString(-753083159 ), -1));
		SelectIndex(AlignCombo, settings.ReadInteger(StringResources.GetResourceString(-753095009 ), StringResources.GetResourceString(-753085441), -1));
		// LayoutCombo falls back to its current index, so a profile with no stored mode keeps the
		// mode already shown.
		SelectIndex(LayoutCombo, settings.ReadInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753077684), LayoutCombo.SelectedIndex));
		// 16777215 is 0xFFFFFF, which is white as an OLE color; it is used when the profile has no
		// stored color.
		bindingOne.SetOleColor(settings.ReadInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753075082), 16777215));
		bindingFive.SetOleColor(settings.ReadInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753075047), 16777215));
		bindingFour.SetOleColor(settings.ReadInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753075032), 16777215));
		bindingThree.SetOleColor(settings.ReadInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753075013), 16777215));
		bindingTwo.SetOleColor(settings.ReadInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753074998), 16777215));
		bindingSix.SetOleColor(settings.ReadInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753074979), 16777215));
		bindingSeven.SetOleColor(settings.ReadInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753074964), 16777215));
		bindingEight.SetOleColor(settings.ReadInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753074945), 16777215));
		bindingNine.SetOleColor(settings.ReadInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753074930), 16777215));
		bindingTen.SetOleColor(settings.ReadInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753074927), 16777215));
		bindingEleven.SetOleColor(settings.ReadInteger(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753092915), 16777215));
		comboDelimiter.Text = settings.ReadString(StringResources.GetResourceString(-753104491 ), StringResources.GetResourceString(-753077618), String.Empty);
		// Mirrors the fileMode written by SaveSettings. A missing key defaults to 1, and any value
		// other than 2, 3 or 4 selects OptionOneRadio.
		switch (settings.ReadInteger(StringResources.GetResourceString(-753076176 ), StringResources.GetResourceString(-753077697), 1)) {
			case 2:
				OptionTwoRadio.Checked = true; break;
			case 3:
				OptionThreeRadio.Checked = true; break;
			case 4:
				OptionFourRadio.Checked = true; break;
			default:
				OptionOneRadio.Checked = true; break;
		}
		// Rebuilt now that settings points at this profile, so its saved template is reselected.
		LoadProfileList(sender, e);
		SetSelectedName(name);
		LayoutCombo.Enabled = true;
		TabControl.Enabled = true;
		// These come last because LoadProfileList ends in RefreshEnabledStates, which sets isDirty
		// and enables SaveButton. Clearing them earlier would leave a freshly loaded profile
		// marked as changed.
		isDirty = false;
		SaveButton.Enabled = false;
	}

	/// <summary>
	/// Applies a stored index only if it fits the list: -1 clears the selection, 0 up to Count - 1
	/// selects an item, and anything else, such as 5 for a three-item list, leaves the current
	/// selection alone.
	/// </summary>
	private static void SelectIndex(ComboBox box, int index) {
		if (index >= -1 && index < box.Items.Count) {
			box.SelectedIndex = index;
		}
	}

	/// <summary>
	/// Saves under the combo's text rather than the item at lastSelectedIndex. isDirty is cleared
	/// even if SaveSettings returns early at its number check, since the profile file is written
	/// before that check.
	/// </summary>
	private void OnSaveClick(object sender, EventArgs e) {
		SaveSettings(ProfileCombo.Text);
		isDirty = false;
		SaveButton.Enabled = false;
	}

	/// <summary>
	/// Shared change handler: AlignCombo index 2 disables one fixed group of labels and fields, and
	/// any other index, including -1, enables the same group.
	/// </summary>
	private void RefreshEnabledStates(object sender, EventArgs e) {
		if (AlignCombo.SelectedIndex == 2) {
			labelTimeout.Enabled = false;
			ColorModeCombo.Enabled = false;
			labelTerminatorAlt.Enabled = false;
			ServiceNameText.Enabled = false;
			labelTerminator.Enabled = false;
			ServiceText.Enabled = false;
			labelChecksumMask.Enabled = false;
			LogTimeText.Enabled = false;
			labelChecksumPad.Enabled = false;
			LogLevelText.Enabled = false;
			labelChecksumSeed.Enabled = false;
			labelChecksumEnd.Enabled = false;
			labelChecksumStart.Enabled = false;
			LogFormatText.Enabled = false;
			LogFileText.Enabled = false;
			LogPathText.Enabled = false;
		} else {
			labelTimeout.Enabled = true;
			ColorModeCombo.Enabled = true;
			labelTerminatorAlt.Enabled = true;
			ServiceNameText.Enabled = true;
			labelTerminator.Enabled = true;
			ServiceText.Enabled = true;
			labelChecksumMask.Enabled = true;
			LogTimeText.Enabled = true;
			labelChecksumPad.Enabled = true;
			LogLevelText.Enabled = true;
			labelChecksumSeed.Enabled = true;
			labelChecksumEnd.Enabled = true;
			labelChecksumStart.Enabled = true;
			LogFormatText.Enabled = true;
			LogFileText.Enabled = true;
			LogPathText.Enabled = true;
		}
		// Every call marks the form changed, whichever branch ran. Calls from code, such as the
		// folder pickers and the template list rebuild, therefore also count as edits.
		SaveButton.Enabled = true;
		isDirty = true;
	}
	/// <summary>
	/// Reformats text made only of commas, digits and uppercase A to F into wrapped two-character
	/// groups and returns true. Anything else, including lowercase hex or a space, returns false
	/// and leaves the text unchanged. An empty box counts as valid and stays empty.
	/// </summary>
	private Boolean FormatHexText(TextBoxX textBox) {
		String s = textBox.Text;
		String formatted = s;
		// IndexOf > 0 misses a bracket at position 0, but the character scan below rejects '<' and
		// '>' anywhere, so bracketed text still returns false.
		if (s.IndexOf('<') > 0 || s.IndexOf('>') > 0) {
			return false;
		}
		Boolean bs = false;
		foreach (char c in s) {
			switch (c) {
				case ',':
				case '0':
				case '1':
				case '2':
				case '3':
				case '4':
				case '5':
				case '6':
				case '7':
				case '8':
				case '9':
				case 'A':
				case 'B':
				case 'C':
				case 'D':
				case 'E':
				case 'F':
					continue;
			}
			bs = true;
		}

		if (!bs) {
			// Only what remains after this removal is grouped.
			s = s.Replace(StringResources.GetResourceString(-753093612 ), String.Empty);
			formatted = String.Empty;
			// Steps two characters at a time. Example: remaining text 0A1B2 gives i = 0, 2 and 4,
			// producing 0A, 1B, then 2 alone, because at i = 4 the test 5 > 4 finds no second
			// character. Each group is wrapped in the same two fixed strings.
			for (int i = 0; i < s.Length; i += 2 ) {
				if (i + 1 > s.Length - 1) {
					formatted += StringResources.GetResourceString(-753097239 ) + s[i] + StringResources.GetResourceString(-753097224 );
				} else {
					formatted += StringResources.GetResourceString(-753097239 ) + s[i] + s[i+1] + StringResources.GetResourceString(-753097224 );
				}
			}
			// The box now shows the wrapped form, and a later call scans those wrappers along with
			// the digits.
			textBox.Text = formatted;
			return true;
		} else {
			return false;
		}
	}
	/// <summary>
	/// Result codes for ValidateAddressBox: 1 when FormatHexText reformatted the box, 2 when the
	/// '&lt;' and '&gt;' counts differ, 3 when a digit or uppercase A to F stands outside brackets,
	/// and 0 otherwise. Example: &lt;0D&gt;x gives 0, A&lt;0D&gt; gives 3 and &lt;0D gives 2.
	/// </summary>
	private Int32 CheckInputFormat(TextBoxX textBox) {
		if (FormatHexText(textBox)) {
			return 1;
		}
		String s = textBox.Text;
		int bracketBalance = 0;
		Boolean bs = false;
		int anz = 0;
		// bs only records whether the last bracket seen was '<', not the nesting depth. So in
		// <<A>B> the B after the first '>' counts as outside, and the result is 3.
		foreach (char c in s) {
			switch (c) {
				case '<':
					bracketBalance++;
					bs = true;
					break;
				case '>':
					bracketBalance--;
					bs = false;
					break;
				case 'A':
				case 'B':
				case 'C':
				case 'D':
				case 'E':
				case 'F':
				case '0':
				case '1':
				case '2':
				case '3':
				case '4':
				case '5':
				case '6':
				case '7':
				case '8':
				case '9':
					if (!bs) anz++;
					break;
				default:
					continue;
			}
		}
		// An unbalanced count is reported before stray digits, so <A>B<C gives 2 rather than 3.
		if (bracketBalance != 0) {
			return 2;
		}
		if (anz > 0) {
			return 3;
		}
		return 0;
	}
	/// <summary>
	/// Creates a profile file from a template and selects it. The new profile starts marked as
	/// changed, so it can be saved at once.
	/// </summary>
	private void OnNewProfileClick(object sender, EventArgs e) {
		if (isDirty) {
			String message = String.Format(language.GetText(StringResources.GetResourceString(-753074495 )), String.Empty);
			String caption = String.Format(language.GetText(StringResources.GetResourceString(-753074464 )), String.Empty);

			if (MessageBox.Show(message, caption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes) {
				// The unsaved profile is saved under the name at lastSelectedIndex, which is the
				// last profile OnProfileChanged loaded.
				SaveSettings(ProfileCombo.Items[lastSelectedIndex].ToString());
				isDirty = false;
			}
		}

		// The dialog receives iniPath and supplies the new name and the template choice read
		// below.
		ProfileDialog2 profileDialog = new ProfileDialog2(iniPath);

		if (profileDialog.ShowDialog(this) == DialogResult.OK) {
			String s = profileDialog.GetProfileName();
			// An empty name from the dialog creates nothing; otherwise the file is created from a
			// template picked by GetTemplateIndex() values 0 to 7, with any other value keeping the default
			// template.
			if (s != String.Empty) {
				String templateText = StringResources.GetResourceString(-753077492 );
				if (profileDialog.GetTemplateIndex() == 0) {
					templateText = StringResources.GetResourceString(-753077476 );
				} else {
					if (profileDialog.GetTemplateIndex() == 1) {
						templateText = StringResources.GetResourceString(-753077447 );
					} else {
						if (profileDialog.GetTemplateIndex() == 2) {
							templateText = StringResources.GetResourceString(-753077438 );
						} else {
							if (profileDialog.GetTemplateIndex() == 3) {
								templateText = StringResources.GetResourceString(-753077393 );
							} else {
								if (profileDialog.GetTemplateIndex() == 4) {
									templateText = StringResources.GetResourceString(-753077368 );
								} else {
									if (profileDialog.GetTemplateIndex() == 5) {
										templateText = StringResources.GetResourceString(-753077325 );
									} else {
										if (profileDialog.GetTemplateIndex() == 6) {
											templateText = StringResources.GetResourceString(-753077284);
										} else {
											if (profileDialog.GetTemplateIndex() == 7) {
												templateText = StringResources.GetResourceString(-753077255 );
											}
										}
									}
								}
							}
						}
					}
				}
				// File.WriteAllText replaces any existing file of that name, so entering an
				// existing profile name resets that profile to the template. The path is built the
				// same way as settings.Path in SaveSettings.
				File.WriteAllText(AppPaths.GetDataPath() + s+ StringResources.GetResourceString(-753103138 ), templateText);
				// The list is refreshed and the name selected only after the file exists, so
				// anything reading the profile finds the template's contents.
				LoadFileList(s);
				SelectComboItem(ref ProfileCombo, s);
				// Marked changed and saveable at once, so switching away prompts the save offer.
				isDirty = true;
				TabControl.Enabled = true;
				SaveButton.Enabled = true;
			}
		}
	}

	/// <summary>
	/// Each folder picker starts at the path already in its box. On OK it writes the choice back
	/// and calls RefreshEnabledStates so the change counts as an edit; Cancel changes nothing.
	/// </summary>
	private void OnBrowseHomeFolderClick(object sender, EventArgs e) {
		FolderBrowserDialog fbd = new FolderBrowserDialog();
		fbd.SelectedPath = UserText.Text;
		if (fbd.ShowDialog(this) == DialogResult.OK) {
			UserText.Text = fbd.SelectedPath;
			RefreshEnabledStates(null, null);
		}
	}

	/// <summary>
	/// Same pattern as the picker above, for ServerText.
	/// </summary>
	private void OnBrowseFilesFolderClick(object sender, EventArgs e) {
		FolderBrowserDialog fbd = new FolderBrowserDialog();
		fbd.SelectedPath = ServerText.Text;
		if (fbd.ShowDialog(this) == DialogResult.OK) {
			ServerText.Text = fbd.SelectedPath;
			RefreshEnabledStates(null, null);
		}
	}

	/// <summary>
	/// F12 toggles a detail row for the FTDI device whose serial number equals
	/// ConnectionTypeCombo.Text. When the list is showing, it is hidden and the panel shrinks to
	/// 105; otherwise devices are searched and the first match is shown, with the panel grown to
	/// 185.
	/// </summary>
	private void OnDeviceListKeyDown(object sender, KeyEventArgs e) {
		if (e.KeyCode == Keys.F12) {
			if (listViewItems.Visible) {
				generalPanel.Height = 105;
				listViewItems.Visible = false;
			} else {
				// Columns are rebuilt on each search because the optional clock and break columns
				// are added per search.
				listViewItems.Items.Clear();
				listViewItems.Columns.Clear();
				listViewItems.Columns.Add(StringResources.GetResourceString(-753078240 ));
				listViewItems.Columns.Add(StringResources.GetResourceString(-753093010 ));
				listViewItems.Columns.Add(StringResources.GetResourceString(-753078221 ));
				listViewItems.Columns.Add(StringResources.GetResourceString(-753078198 ));
				listViewItems.Columns.Add(StringResources.GetResourceString(-753078184 ));
				listViewItems.Columns.Add(StringResources.GetResourceString(-753078188 ));
				listViewItems.Columns.Add(StringResources.GetResourceString(-753078170 ));

				FTD2XX_NET.FTDI ftdiDevice = new FTD2XX_NET.FTDI();
				uint ftdiDeviceCount = 0;
				FTD2XX_NET.FTDI.FT_STATUS ftStatus = FTD2XX_NET.FTDI.FT_STATUS.FT_OK;

				// Determine the number of FTDI devices connected to the machine
				ftStatus = ftdiDevice.GetNumberOfDevices(ref ftdiDeviceCount);

				// Allocate storage for device info list
				FTD2XX_NET.FTDI.FT_DEVICE_INFO_NODE[] ftdiDeviceList = new FTD2XX_NET.FTDI.FT_DEVICE_INFO_NODE[ftdiDeviceCount];

				// Populate our device list
				ftStatus = ftdiDevice.GetDeviceList(ftdiDeviceList);
				// If the device-list call fails, nothing is shown and no device is opened.
				if (ftStatus == FTD2XX_NET.FTDI.FT_STATUS.FT_OK) {
					for (uint i = 0; i < ftdiDeviceCount; i++) {
						// Each device is opened by index; one that fails to open is skipped.
						if (ftdiDevice.OpenByIndex(i) == FTD2XX_NET.FTDI.FT_STATUS.FT_OK) {
							string name;
							// The serial number read from the open device is compared, not the
							// list entry's, and it also becomes the row's first cell.
							if (ftdiDevice.GetSerialNumber(out name) == FTD2XX_NET.FTDI.FT_STATUS.FT_OK && name == ConnectionTypeCombo.Text) {

								generalPanel.Height = 185;
								ListViewItem item;
								item = listViewItems.Items.Add(name);
								item.SubItems.Add(ftdiDeviceList[i].Description);
								item.SubItems.Add(ftdiDeviceList[i].ID.ToString());
								item.SubItems.Add(ftdiDeviceList[i].Type.ToString());
								item.SubItems.Add(ftdiDeviceList[i].LocId.ToString());
								item.SubItems.Add(ftdiDeviceList[i].SerialNumber);
								item.SubItems.Add(ftdiDeviceList[i].Handle.ToString());

								// The clock and break columns are added only when the device
								// answers, so the row has seven cells, or eight, or nine.
								UInt32 hsClock = 0;
								if (ftdiDevice.GetHighSpeedModeClock(ref hsClock) == FTD2XX_NET.FTDI.FT_STATUS.FT_OK) {
									listViewItems.Columns.Add(StringResources.GetResourceString(-753078160 ));
									item.SubItems.Add(hsClock.ToString());
								}

								byte brkStatus = 0;
								if (ftdiDevice.GetBreakStatus(ref brkStatus) == FTD2XX_NET.FTDI.FT_STATUS.FT_OK) {
									listViewItems.Columns.Add(StringResources.GetResourceString(-753078120 ));
									item.SubItems.Add(brkStatus.ToString());
								}

								// The first match is shown and closed, and the method returns;
								// later devices are not opened.
								listViewItems.Visible = true;
								ftdiDevice.Close();
								return;
							}
							// A device that does not match is closed before the next one is
							// opened. With no match, the list stays hidden and the panel height is
							// not changed.
							ftdiDevice.Close();
						}
					}
				}
			}
		}
	}

	/// <summary>
	/// Shows CharacterTableForm modally over this form; nothing is read back from it.
	/// </summary>
	private void OnAboutClick(object sender, EventArgs e) {
		CharacterTableForm characterTable = new CharacterTableForm();
		characterTable.ShowDialog(this);
	}

	/// <summary>
	/// Same picker pattern, for ProxyUserText.
	/// </summary>
	private void OnBrowseDataFolderClick(object sender, EventArgs e) {
		FolderBrowserDialog folderBrowserDialog = new FolderBrowserDialog();
		folderBrowserDialog.SelectedPath = this.ProxyUserText.Text;
		if (folderBrowserDialog.ShowDialog(this) == DialogResult.OK) {
			this.ProxyUserText.Text = folderBrowserDialog.SelectedPath;
			this.RefreshEnabledStates(null, null);
		}
	}

	/// <summary>
	/// Keeps the panel that was expanded or collapsed in view within the advanced tab. The sender
	/// must be an ExpandablePanel, or the cast throws InvalidCastException.
	/// </summary>
	private void OnExpandedChanged(object sender, ExpandedChangeEventArgs e) {
		this.tabControlPanelAdvanced.ScrollControlIntoView((ExpandablePanel) sender);
	}

	/// <summary>
	/// Rebuilds comboLineEnding from template files in a folder under the program's start folder.
	/// It keeps those whose type matches the comboEncoding choice and whose mode matches the
	/// checked radio, then reselects the template the current profile saved.
	/// </summary>
	private void LoadProfileList(object sender, EventArgs e) {
		this.comboLineEnding.Items.Clear();
		String sType = String.Empty;
		int index = this.comboEncoding.SelectedIndex;
		// Indexes 0 to 5 pick the type to match and enable comboLineEnding. Index 0 and any other
		// index, such as -1, both leave the type empty, so only templates with an empty or missing
		// type are listed; -1 also leaves the enabled state as it was.
		switch (index) {
			case 0:
				sType = String.Empty;
				this.comboLineEnding.Enabled = true;
				break;
			case 1:
				sType = StringResources.GetResourceString(-753078094 );
				this.comboLineEnding.Enabled = true;
				break;
			case 2:
				sType = StringResources.GetResourceString(-753086768 );
				this.comboLineEnding.Enabled = true;
				break;
			case 3:
				sType = StringResources.GetResourceString(-753078066 );
				this.comboLineEnding.Enabled = true;
				break;
			case 4:
				sType = StringResources.GetResourceString(-753078054 );
				this.comboLineEnding.Enabled = true;
				break;
			case 5:
				sType = StringResources.GetResourceString(-753078040 );
				this.comboLineEnding.Enabled = true;
				break;
		}

		// A missing template folder lists nothing.
		String[] slsts = System.IO.Directory.Exists(Application.StartupPath + StringResources.GetResourceString(-753086996 )) ? System.IO.Directory.GetFiles(Application.StartupPath + StringResources.GetResourceString(-753086996 ), StringResources.GetResourceString(-753086977  )) : new String[0];
		// Each file is opened as its own cSettings, separate from the profile's settings object.
		foreach (string str in slsts) {
			cSettings fileSettings = new cSettings(str);
			// The comparison ignores case on both sides.
			if (fileSettings.ReadString(StringResources.GetResourceString(-753090037  ), StringResources.GetResourceString(-753090041  ), String.Empty).ToLower() == sType.ToLower()) {
				// The template mode defaults to 1. A mode outside 1 to 4 is not filtered, so such
				// a template is listed whichever radio is checked.
				int fileMode = fileSettings.ReadInteger(StringResources.GetResourceString(-753090037 ), StringResources.GetResourceString(-753089964 ), 1);
				switch (fileMode) {
					case 1:
						if (!OptionOneRadio.Checked) {
							continue;
						}
						break;
					case 2:
						if (!OptionTwoRadio.Checked) {
							continue;
						}
						break;
					case 3:
						if (!OptionThreeRadio.Checked) {
							continue;
						}
						break;
					case 4:
						if (!OptionFourRadio.Checked) {
							continue;
						}
						break;
				}

				ComboItem item = new ComboItem();
				// The display text is the file's own name entry, or the file name without
				// extension when that entry is absent, plus a fixed suffix. The Value keeps the
				// full path that SaveSettings stores.
				item.Text = fileSettings.ReadString(StringResources.GetResourceString(-753090037 ), StringResources.GetResourceString(-753090029),
						System.IO.Path.GetFileNameWithoutExtension(str))
					+ StringResources.GetResourceString(-753100275 );
				item.Value = str;
				this.comboLineEnding.Items.Add(item);
				// The path is compared exactly, case included; on a match, the combo's Text is set
				// to that item's text.
				String savedPath = settings.ReadString(StringResources.GetResourceString(-753076176 ), StringResources.GetResourceString(-753077713), String.Empty);
				if (item.Value.ToString() == savedPath) {
					this.comboLineEnding.Text = item.Text;
				}
			}
		}
		// Ends in RefreshEnabledStates, which marks the form changed; OnProfileChanged clears that
		// after calling this method.
		this.RefreshEnabledStates(sender, e);
	}

	/// <summary>
	/// Shows one warning for code 2 (unbalanced brackets) and another for code 3 (digits outside
	/// brackets). Codes 0 and 1 pass silently, and code 1 has already rewritten the box. The sender
	/// must be a TextBoxX.
	/// </summary>
	private void ValidateAddressBox(object sender, EventArgs e) {
		Int32 n = this.CheckInputFormat((TextBoxX) sender);
		if (n == 2) {
			MessageBox.Show(language.GetText(StringResources.GetResourceString(-753078042 ), StringResources.GetResourceString(-753078003 )),
				language.GetText(StringResources.GetResourceString(-753077900 ),StringResources.GetResourceString(-753077886 )), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
		} else if (n == 3) {
			MessageBox.Show(language.GetText(StringResources.GetResourceString(-753078042 ), StringResources.GetResourceString(-753077872 ) ),
				language.GetText(StringResources.GetResourceString(-753077900 ), StringResources.GetResourceString(-753077886 )), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
		}
	}

	/// <summary>
	/// Each of these checks one file-mode radio, which SaveSettings stores and LoadProfileList uses
	/// as its filter.
	/// </summary>
	private void SelectModeOne(object sender, EventArgs e) {
		this.OptionOneRadio.Checked = true;
	}

	private void SelectModeTwo(object sender, EventArgs e) {
		this.OptionTwoRadio.Checked = true;
	}

	private void SelectModeThree(object sender, EventArgs e) {
		this.OptionThreeRadio.Checked = true;
	}

	/// <summary>
	/// Checks clientIdText whatever the sender. Text that int.TryParse rejects, such as an empty
	/// box or 80a, cancels and turns the box red; 8080 passes and restores the window color.
	/// </summary>
	private void OnPortNumberValidating(object sender, CancelEventArgs e) {
		int portNumber;
		e.Cancel = !int.TryParse(this.clientIdText.Text, out portNumber);
		if (e.Cancel) {
			this.clientIdText.BackColor = Color.Red;
		} else {
			this.clientIdText.BackColor = SystemColors.Window;
		}
	}

	/// <summary>
	/// Appends the fixed ending once to a non-empty clientText. An empty box stays empty, and this
	/// check never cancels.
	/// </summary>
	private void OnSuffixValidating(object sender, CancelEventArgs e) {
		if (this.clientText.Text.Length > 0 && !this.clientText.Text.EndsWith(StringResources.GetResourceString(-753094989 ))) {
			this.clientText.Text += StringResources.GetResourceString(-753094989 );
		}
	}

	/// <summary>
	/// Runs the clientIdText check with a throwaway CancelEventArgs, so on leaving only the color
	/// changes and focus is not held. It then marks the form changed.
	/// </summary>
	private void OnLeaveValidateAndRefresh(object sender, EventArgs e) {
		this.OnPortNumberValidating(null, new CancelEventArgs());
		this.RefreshEnabledStates(sender, e);
	}

	/// <summary>
	/// Cancels, which keeps focus in the box, when the resource pattern finds no match in
	/// paddingText. A match anywhere in the text passes unless the pattern itself is anchored, and
	/// the box color is never changed.
	/// </summary>
	private void OnPathPatternValidating(object sender, CancelEventArgs e) {
		string input = this.paddingText.Text;
		Regex regex = new Regex(StringResources.GetResourceString(-753076733 ));
		if (!regex.Match(input).Success) {
			e.Cancel = true;
		}
	}

	/// <summary>
	/// When ShowPreviewCheck is checked, the QuaternaryText, TertiaryText and SecondaryText boxes
	/// are disabled, and otherwise enabled. SaveSettings still sends their text and sets bDHCP from
	/// the same check box.
	/// </summary>
	private void OnDhcpCheckedChanged(object sender, EventArgs e) {
		if (this.ShowPreviewCheck.Checked) {
			this.QuaternaryText.Enabled = false;
			this.TertiaryText.Enabled = false;
			this.SecondaryText.Enabled = false;
		} else {
			this.QuaternaryText.Enabled = true;
			this.TertiaryText.Enabled = true;
			this.SecondaryText.Enabled = true;
		}
	}

	/// <summary>
	/// Disposes the designer's component container only on an explicit dispose, then always lets
	/// the base form release its own resources.
	/// </summary>
	protected override void Dispose(bool disposing) {
		if (disposing && components != null) {
			components.Dispose();
		}
		base.Dispose(disposing);
	}
}
