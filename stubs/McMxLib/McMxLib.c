/* Stands in for the dongle libraries McMxLib32.dll and McMxLib64.dll that
 * 001_Landador/src/LicenzaMx.vb imports. No dongle can be attached here, so it finds none:
 * LicenzaMx reads a result above 0 as a dongle found, and every call answers 0. */
short FindDongle(short appID, short *number, short *port) { return 0; }
short ReadData(int *data, short number, short port) { return 0; }
short GetIntData(int *data) { return 0; }
