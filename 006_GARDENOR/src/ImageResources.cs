using System.CodeDom.Compiler;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.Resources;

[DebuggerNonUserCode]
[GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
internal sealed class ImageResources
{
	private static ResourceManager resourceManager;
	private static CultureInfo resourceCulture;

	internal ImageResources()
	{
	}

	internal static ResourceManager GetResourceManager()
	{
		if (resourceManager == null)
		{
			resourceManager = new ResourceManager(StringResources.GetResourceString(-753037771), typeof(ImageResources).Assembly);
		}
		return resourceManager;
	}

	internal static CultureInfo GetResourceCulture()
	{
		return resourceCulture;
	}

	internal static void SetResourceCulture(CultureInfo culture)
	{
		resourceCulture = culture;
	}

	internal static Bitmap LoadBitmap001() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037739), resourceCulture); }
	internal static Bitmap LoadBitmap002() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037723), resourceCulture); }
	internal static Bitmap LoadBitmap003() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037709), resourceCulture); }
	internal static Bitmap LoadBitmap004() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037695), resourceCulture); }
	internal static Bitmap LoadBitmap005() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753035632), resourceCulture); }
	internal static Bitmap LoadBitmap006() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037666), resourceCulture); }
	internal static Bitmap LoadBitmap007() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753095775), resourceCulture); }
	internal static Bitmap LoadBitmap008() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037664), resourceCulture); }
	internal static Bitmap LoadBitmap009() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037643), resourceCulture); }
	internal static Bitmap LoadBitmap010() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753126686), resourceCulture); }
	internal static Bitmap LoadBitmap011() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037628), resourceCulture); }
	internal static Bitmap LoadBitmap012() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037590), resourceCulture); }
	internal static Bitmap LoadBitmap013() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037583), resourceCulture); }
	internal static Bitmap LoadBitmap014() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037558), resourceCulture); }
	internal static Bitmap LoadBitmap015() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037542), resourceCulture); }
	internal static Bitmap LoadBitmap016() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037523), resourceCulture); }
	internal static Bitmap LoadBitmap017() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037519), resourceCulture); }
	internal static Bitmap LoadBitmap018() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037503), resourceCulture); }
	internal static Bitmap LoadBitmap019() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037488), resourceCulture); }
	internal static Bitmap LoadBitmap020() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037470), resourceCulture); }
	internal static Bitmap LoadBitmap021() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037451), resourceCulture); }
	internal static Bitmap LoadBitmap022() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037434), resourceCulture); }
	internal static Bitmap LoadBitmap023() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037417), resourceCulture); }
	internal static Bitmap LoadBitmap024() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037383), resourceCulture); }
	internal static Bitmap LoadBitmap025() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037385), resourceCulture); }
	internal static Bitmap LoadBitmap026() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037372), resourceCulture); }
	internal static Bitmap LoadBitmap027() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037359), resourceCulture); }
	internal static Bitmap LoadBitmap028() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037339), resourceCulture); }
	internal static Bitmap LoadBitmap029() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037323), resourceCulture); }
	internal static Icon LoadIcon01() { return (Icon)GetResourceManager().GetObject(StringResources.GetResourceString(-753038332), resourceCulture); }
	internal static Icon LoadIcon02() { return (Icon)GetResourceManager().GetObject(StringResources.GetResourceString(-753038318), resourceCulture); }
	internal static Bitmap LoadBitmap030() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753038302), resourceCulture); }
	internal static Bitmap LoadBitmap031() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753038276), resourceCulture); }
	internal static string LoadString01() { return GetResourceManager().GetString(StringResources.GetResourceString(-753038271), resourceCulture); }
	internal static Bitmap LoadBitmap032() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753038251), resourceCulture); }
	internal static Bitmap LoadBitmap033() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753038240), resourceCulture); }
	internal static Bitmap LoadBitmap034() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753038221), resourceCulture); }
	internal static Icon LoadIcon03() { return (Icon)GetResourceManager().GetObject(StringResources.GetResourceString(-753038208), resourceCulture); }
	internal static Bitmap LoadBitmap035() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753038192), resourceCulture); }
	internal static Bitmap LoadBitmap036() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753038174), resourceCulture); }
	internal static Bitmap LoadBitmap037() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753038155), resourceCulture); }
	internal static Bitmap LoadBitmap038() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753038140), resourceCulture); }
	internal static Bitmap LoadBitmap039() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753038121), resourceCulture); }
	internal static Bitmap LoadBitmap040() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753038106), resourceCulture); }
	internal static Bitmap LoadBitmap041() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753038089), resourceCulture); }
	internal static Bitmap LoadBitmap042() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753038074), resourceCulture); }
	internal static Bitmap LoadBitmap043() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753038057), resourceCulture); }
	internal static Bitmap LoadBitmap044() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753088427), resourceCulture); }
	internal static Bitmap LoadBitmap045() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753038043), resourceCulture); }
	internal static Bitmap LoadBitmap046() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753038018), resourceCulture); }
	internal static Bitmap LoadBitmap047() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753038013), resourceCulture); }
	internal static Bitmap LoadBitmap048() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037999), resourceCulture); }
	internal static Bitmap LoadBitmap049() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037983), resourceCulture); }
	internal static Bitmap LoadBitmap050() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037958), resourceCulture); }
	internal static Bitmap LoadBitmap051() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037944), resourceCulture); }
	internal static Bitmap LoadBitmap052() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037948), resourceCulture); }
	internal static Icon LoadIcon04() { return (Icon)GetResourceManager().GetObject(StringResources.GetResourceString(-753037910), resourceCulture); }
	internal static Bitmap LoadBitmap053() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037913), resourceCulture); }
	internal static Bitmap LoadBitmap054() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037901), resourceCulture); }
	internal static Bitmap LoadBitmap055() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037873), resourceCulture); }
	internal static Bitmap LoadBitmap056() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037861), resourceCulture); }
	internal static Bitmap LoadBitmap057() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037865), resourceCulture); }
	internal static Bitmap LoadBitmap058() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037849), resourceCulture); }
	internal static Bitmap LoadBitmap059() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753037834), resourceCulture); }
	internal static byte[] LoadBytes01() { return (byte[])GetResourceManager().GetObject(StringResources.GetResourceString(-753040870), resourceCulture); }
	internal static Bitmap LoadBitmap060() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040854), resourceCulture); }
	internal static Bitmap LoadBitmap061() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040860), resourceCulture); }
	internal static Bitmap LoadBitmap062() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040845), resourceCulture); }
	internal static Bitmap LoadBitmap063() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040818), resourceCulture); }
	internal static Bitmap LoadBitmap064() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040807), resourceCulture); }
	internal static Bitmap LoadBitmap065() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040813), resourceCulture); }
	internal static Bitmap LoadBitmap066() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040786), resourceCulture); }
	internal static Bitmap LoadBitmap067() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040774), resourceCulture); }
	internal static Bitmap LoadBitmap068() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753122859), resourceCulture); }
	internal static Bitmap LoadBitmap069() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040780), resourceCulture); }
	internal static Bitmap LoadBitmap070() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040764), resourceCulture); }
	internal static Bitmap LoadBitmap071() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040752), resourceCulture); }
	internal static Bitmap LoadBitmap072() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040722), resourceCulture); }
	internal static Bitmap LoadBitmap073() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040710), resourceCulture); }
	internal static Bitmap LoadBitmap074() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040694), resourceCulture); }
	internal static Bitmap LoadBitmap075() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040678), resourceCulture); }
	internal static Bitmap LoadBitmap076() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040662), resourceCulture); }
	internal static Bitmap LoadBitmap077() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040643), resourceCulture); }
	internal static Bitmap LoadBitmap078() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040627), resourceCulture); }
	internal static Bitmap LoadBitmap079() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040614), resourceCulture); }
	internal static Bitmap LoadBitmap080() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040617), resourceCulture); }
	internal static Bitmap LoadBitmap081() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040605), resourceCulture); }
	internal static Bitmap LoadBitmap082() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040586), resourceCulture); }
	internal static Bitmap LoadBitmap083() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040572), resourceCulture); }
	internal static Bitmap LoadBitmap084() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040555), resourceCulture); }
	internal static Bitmap LoadBitmap085() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040537), resourceCulture); }
	internal static Bitmap LoadBitmap086() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040504), resourceCulture); }
	internal static Bitmap LoadBitmap087() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040505), resourceCulture); }
	internal static Bitmap LoadBitmap088() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040492), resourceCulture); }
	internal static Bitmap LoadBitmap089() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040476), resourceCulture); }
	internal static Bitmap LoadBitmap090() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040457), resourceCulture); }
	internal static Bitmap LoadBitmap091() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040446), resourceCulture); }
	internal static Bitmap LoadBitmap092() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040429), resourceCulture); }
	internal static Bitmap LoadBitmap093() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040402), resourceCulture); }
	internal static Bitmap LoadBitmap094() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040399), resourceCulture); }
	internal static Bitmap LoadBitmap095() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041393), resourceCulture); }
	internal static Bitmap LoadBitmap096() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041380), resourceCulture); }
	internal static Bitmap LoadBitmap097() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041364), resourceCulture); }
	internal static Bitmap LoadBitmap098() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041345), resourceCulture); }
	internal static Bitmap LoadBitmap099() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041343), resourceCulture); }
	internal static Bitmap LoadBitmap100() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041325), resourceCulture); }
	internal static Bitmap LoadBitmap101() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041310), resourceCulture); }
	internal static Bitmap LoadBitmap102() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041293), resourceCulture); }
	internal static Bitmap LoadBitmap103() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041277), resourceCulture); }
	internal static Bitmap LoadBitmap104() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041263), resourceCulture); }
	internal static Bitmap LoadBitmap105() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041248), resourceCulture); }
	internal static Bitmap LoadBitmap106() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041226), resourceCulture); }
	internal static Bitmap LoadBitmap107() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753113216), resourceCulture); }
	internal static Bitmap LoadBitmap108() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041191), resourceCulture); }
	internal static string LoadString02() { return GetResourceManager().GetString(StringResources.GetResourceString(-753041195), resourceCulture); }
	internal static Bitmap LoadBitmap109() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041181), resourceCulture); }
	internal static Bitmap LoadBitmap110() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041168), resourceCulture); }
	internal static Bitmap LoadBitmap111() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041138), resourceCulture); }
	internal static Bitmap LoadBitmap112() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041125), resourceCulture); }
	internal static Icon LoadIcon05() { return (Icon)GetResourceManager().GetObject(StringResources.GetResourceString(-753041130), resourceCulture); }
	internal static Bitmap LoadBitmap113() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041116), resourceCulture); }
	internal static Bitmap LoadBitmap114() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041100), resourceCulture); }
	internal static Bitmap LoadBitmap115() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041083), resourceCulture); }
	internal static Bitmap LoadBitmap116() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041070), resourceCulture); }
	internal static Bitmap LoadBitmap117() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041044), resourceCulture); }
	internal static Bitmap LoadBitmap118() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041032), resourceCulture); }
	internal static Bitmap LoadBitmap119() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041038), resourceCulture); }
	internal static Bitmap LoadBitmap120() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753041009), resourceCulture); }
	internal static Bitmap LoadBitmap121() { return (Bitmap)GetResourceManager().GetObject(StringResources.GetResourceString(-753040995), resourceCulture); }
}
