/* Stand-in for the native document library afpdocument_win32_dyn_2.5.0.0_10.dll, which can't be had
   here: the eight unit conversions that 004_StreamerTestCs's Metrics imports. An A4 page's 210 mm
   are 5600 Anoto units (AU); an Anoto dot (AD) is 0.3 mm, an inch 25.4 mm and a PostScript point
   (PT) 1/72 inch. Each result is rounded to the nearest whole unit.
   004_StreamerTestCs's build compiles it with gcc under that file name beside the program. */
#define AU_PER_MM (5600.0 / 210.0)
#define MM_PER_AD 0.3
#define MM_PER_IN 25.4
#define MM_PER_PT (25.4 / 72.0)

static int nearest(double value)
{
	return (int)(value < 0 ? value - 0.5 : value + 0.5);
}

int metMM2AU(float iMM) { return nearest(iMM * AU_PER_MM); }
int metIN2AU(float iIN) { return nearest(iIN * MM_PER_IN * AU_PER_MM); }
int metPT2AU(float iPT) { return nearest(iPT * MM_PER_PT * AU_PER_MM); }
int metAD2AU(float iAD) { return nearest(iAD * MM_PER_AD * AU_PER_MM); }
int metAU2MM(float iAU) { return nearest(iAU / AU_PER_MM); }
int metAU2IN(float iAU) { return nearest(iAU / AU_PER_MM / MM_PER_IN); }
int metAU2PT(float iAU) { return nearest(iAU / AU_PER_MM / MM_PER_PT); }
int metAU2AD(float iAU) { return nearest(iAU / AU_PER_MM / MM_PER_AD); }
