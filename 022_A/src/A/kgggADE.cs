/*
 * Declares a long run of small sealed classes, an enum M and a delegate O, all in namespace A.
 * Every class in the file has no methods and no instance data. Its only members are one or two
 * static fields typed as the class itself. Each of those fields is one process-wide slot that
 * holds null until code elsewhere stores an instance in it. No class here reads or writes
 * another's fields, and no call order is imposed among them. The enum and the delegate are public,
 * while all the classes are internal, so only the enum and delegate can appear in signatures seen
 * outside the assembly.
 */
namespace A
{

	/// <summary>
	/// Because the class is sealed, no subclass can exist, so the protected half of a protected
	/// internal member adds no reach. Its field is usable exactly where an internal one would be,
	/// which is anywhere in this assembly. No constructor is declared, so C# supplies a
	/// parameterless one, and any code in the assembly can create instances with new KBC().
	/// </summary>
	internal sealed class KBC
	{
		/// <summary>
		/// There is one slot per type for the whole application domain, shared by all threads, and
		/// it reads as null until something assigns it. A reference write is atomic, so a
		/// concurrent reader sees either the old instance or the new one, never a mix. Nothing here
		/// coordinates two writers, so whichever store runs last is what remains. An instance
		/// stored here is reachable from a static root and stays alive until the field is cleared.
		/// </summary>
		static protected internal KBC ats;
	}

	/// <summary>
	/// This class carries no state of its own. Two instances can only be told apart by reference,
	/// since == on a class without operator overloads compares identity. For example, new KBD() ==
	/// new KBD() is false even though the two objects hold identical (empty) data.
	/// </summary>
	internal sealed class KBD
	{
		/// <summary>
		/// Plain internal and protected internal give the same reach in these sealed classes, so
		/// either modifier can be swapped without changing which code can see the field. Reading it
		/// before any assignment gives null, so a caller that dereferences it first gets a
		/// NullReferenceException.
		/// </summary>
		static internal KBD att;
	}

	internal sealed class KCB
	{
		static internal KCB atu;
	}

	internal sealed class KCC
	{
		static internal KCC atv;
	}

	internal sealed class KCD
	{
		/// <summary>
		/// Static fields of a generic-free class like this exist once, not once per instance.
		/// Storing a new instance replaces the previous one for every reader, and the replaced
		/// object becomes collectable if nothing else refers to it.
		/// </summary>
		static protected internal KCD atw;
	}

	internal sealed class KD
	{
		static internal KD atx;
	}

	internal sealed class KDB
	{
		static internal KDB aty;
	}

	internal sealed class KDC
	{
		static protected internal KDC atz;
	}

	/// <summary>
	/// Holding an instance of a type in a static field of that same type is legal. It does not
	/// recurse at construction, because the field starts null and nothing creates an instance when
	/// the type loads.
	/// </summary>
	internal sealed class KE
	{
		static internal KE aua;
	}

	internal sealed class KEB
	{
		static protected internal KEB aub;
	}

	internal sealed class KEC
	{
		static protected internal KEC auc;
	}

	internal sealed class KF
	{
		static protected internal KF aud;
	}

	internal sealed class KFB
	{
		static protected internal KFB aue;
	}

	internal sealed class KFC
	{
		static protected internal KFC auf;
	}

	internal sealed class KG
	{
		static protected internal KG aug;
	}

	internal sealed class KGB
	{
		static protected internal KGB auh;
	}

	internal sealed class KGC
	{
		static protected internal KGC aui;
	}

	internal sealed class KH
	{
		static internal KH auj;
	}

	internal sealed class KHB
	{
		static protected internal KHB auk;
	}

	internal sealed class KHC
	{
		static protected internal KHC aul;
	}

	internal sealed class KI
	{
		static internal KI aum;
	}

	internal sealed class KIB
	{
		static internal KIB aun;
	}

	internal sealed class KIC
	{
		static internal KIC auo;
	}

	internal sealed class KJ
	{
		static protected internal KJ aup;
	}

	internal sealed class KJB
	{
		static internal KJB auq;
	}

	internal sealed class KJC
	{
		static internal KJC aur;
	}

	internal sealed class KK
	{
		static protected internal KK aus;
	}

	internal sealed class KKB
	{
		static internal KKB aut;
	}

	internal sealed class KKC
	{
		static protected internal KKC auu;
	}

	internal sealed class KL
	{
		static internal KL auv;
	}

	internal sealed class KLB
	{
		static internal KLB auw;
	}

	internal sealed class KLC
	{
		static internal KLC aux;
	}

	internal sealed class KM
	{
		static internal KM auy;
	}

	internal sealed class KMB
	{
		static internal KMB auz;
	}

	internal sealed class KMC
	{
		static protected internal KMC ava;
	}

	internal sealed class KN
	{
		static protected internal KN avb;
	}

	internal sealed class KNB
	{
		static internal KNB avc;
	}

	internal sealed class KNC
	{
		static protected internal KNC avd;
	}

	internal sealed class KO
	{
		static protected internal KO ave;
	}

	internal sealed class KOB
	{
		static internal KOB avf;
	}

	internal sealed class KOC
	{
		static protected internal KOC avg;
	}

	internal sealed class KP
	{
		static protected internal KP avh;
	}

	internal sealed class KPB
	{
		static internal KPB avi;
	}

	internal sealed class KPC
	{
		static protected internal KPC avj;
	}

	internal sealed class KQ
	{
		static internal KQ avk;
	}

	internal sealed class KQB
	{
		static internal KQB avl;
	}

	internal sealed class KQC
	{
		static protected internal KQC avm;
	}

	internal sealed class KR
	{
		static protected internal KR avn;
	}

	internal sealed class KRB
	{
		static internal KRB avo;
	}

	internal sealed class KRC
	{
		static internal KRC avp;
	}

	internal sealed class KS
	{
		static protected internal KS avq;
	}

	internal sealed class KSB
	{
		static internal KSB avr;
	}

	internal sealed class KSC
	{
		static protected internal KSC avs;
	}

	internal sealed class KT
	{
		static protected internal KT avt;
	}

	internal sealed class KTB
	{
		static protected internal KTB avu;
	}

	internal sealed class KTC
	{
		static internal KTC avv;
	}

	internal sealed class KU
	{
		static protected internal KU avw;
	}

	internal sealed class KUB
	{
		static protected internal KUB avx;
	}

	internal sealed class KUC
	{
		static protected internal KUC avy;
	}

	internal sealed class KV
	{
		static protected internal KV avz;
	}

	internal sealed class KVB
	{
		static internal KVB awa;
	}

	internal sealed class KVC
	{
		static internal KVC awb;
	}

	internal sealed class KW
	{
		static internal KW awc;
	}

	internal sealed class KWB
	{
		static protected internal KWB awd;
	}

	internal sealed class KWC
	{
		static internal KWC awe;
	}

	internal sealed class KX
	{
		static internal KX awf;
	}

	internal sealed class KXB
	{
		static internal KXB awg;
	}

	internal sealed class KXC
	{
		static internal KXC awh;
	}

	internal sealed class KY
	{
		static internal KY awi;
	}

	internal sealed class KYB
	{
		static protected internal KYB awj;
	}

	internal sealed class KYC
	{
		static protected internal KYC awk;
	}

	internal sealed class KZ
	{
		static protected internal KZ awl;
	}

	internal sealed class KZB
	{
		static protected internal KZB awm;
	}

	internal sealed class KZC
	{
		static protected internal KZC awn;
	}

	/// <summary>
	/// The declared type of the field is the exact class, and that class is sealed. A non-null
	/// value read from it is therefore always an LAB instance and never a derived type, so no type
	/// checks are needed when reading it.
	/// </summary>
	internal sealed class LAB
	{
		static protected internal LAB awo;
	}

	internal sealed class LAC
	{
		static internal LAC awp;
	}

	internal sealed class LAD
	{
		static protected internal LAD awq;
	}

	internal sealed class LBB
	{
		static protected internal LBB awr;
	}

	internal sealed class LBC
	{
		static protected internal LBC aws;
	}

	internal sealed class LBD
	{
		static protected internal LBD awt;
	}

	internal sealed class LCB
	{
		static protected internal LCB awu;
	}

	internal sealed class LCC
	{
		static internal LCC awv;
	}

	internal sealed class LCD
	{
		static internal LCD aww;
	}

	internal sealed class LD
	{
		static internal LD awx;
	}

	internal sealed class LDB
	{
		static protected internal LDB awy;
	}

	internal sealed class LDC
	{
		static internal LDC awz;
	}

	internal sealed class LE
	{
		static internal LE axa;
	}

	internal sealed class LEB
	{
		static protected internal LEB axb;
	}

	internal sealed class LEC
	{
		static protected internal LEC axc;
	}

	internal sealed class LF
	{
		static protected internal LF axd;
	}

	internal sealed class LFB
	{
		static protected internal LFB axe;
	}

	internal sealed class LFC
	{
		static protected internal LFC axf;
	}

	internal sealed class LG
	{
		static protected internal LG axg;
	}

	internal sealed class LGB
	{
		static protected internal LGB axh;
	}

	internal sealed class LGC
	{
		static protected internal LGC axi;
	}

	internal sealed class LH
	{
		static internal LH axj;
	}

	internal sealed class LHB
	{
		static protected internal LHB axk;
	}

	internal sealed class LHC
	{
		static internal LHC axl;
	}

	internal sealed class LI
	{
		static internal LI axm;
	}

	internal sealed class LIB
	{
		static internal LIB axn;
	}

	internal sealed class LIC
	{
		static internal LIC axo;
	}

	internal sealed class LJ
	{
		static protected internal LJ axp;
	}

	internal sealed class LJB
	{
		static internal LJB axq;
	}

	internal sealed class LJC
	{
		static protected internal LJC axr;
	}

	internal sealed class LK
	{
		static internal LK axs;
	}

	internal sealed class LKB
	{
		static internal LKB axt;
	}

	internal sealed class LKC
	{
		static protected internal LKC axu;
	}

	internal sealed class LL
	{
		static protected internal LL axv;
	}

	internal sealed class LLB
	{
		static internal LLB axw;
	}

	internal sealed class LLC
	{
		static internal LLC axx;
	}

	internal sealed class LM
	{
		static protected internal LM axy;
	}

	internal sealed class LMB
	{
		static internal LMB axz;
	}

	internal sealed class LMC
	{
		static internal LMC aya;
	}

	internal sealed class LN
	{
		static protected internal LN ayb;
	}

	internal sealed class LNB
	{
		static internal LNB ayc;
	}

	internal sealed class LNC
	{
		static internal LNC ayd;
	}

	internal sealed class LO
	{
		static internal LO aye;
	}

	internal sealed class LOB
	{
		static internal LOB ayf;
	}

	internal sealed class LOC
	{
		static protected internal LOC ayg;
	}

	internal sealed class LP
	{
		static protected internal LP ayh;
	}

	internal sealed class LPB
	{
		static internal LPB ayi;
	}

	internal sealed class LPC
	{
		static protected internal LPC ayj;
	}

	internal sealed class LQ
	{
		static internal LQ ayk;
	}

	internal sealed class LQB
	{
		static internal LQB ayl;
	}

	internal sealed class LQC
	{
		static protected internal LQC aym;
	}

	internal sealed class LR
	{
		static protected internal LR ayn;
	}

	internal sealed class LRB
	{
		static internal LRB ayo;
	}

	internal sealed class LRC
	{
		static protected internal LRC ayp;
	}

	internal sealed class LS
	{
		static protected internal LS ayq;
	}

	internal sealed class LSB
	{
		static protected internal LSB ayr;
	}

	internal sealed class LSC
	{
		static internal LSC ays;
	}

	internal sealed class LT
	{
		static protected internal LT ayt;
	}

	internal sealed class LTB
	{
		static protected internal LTB ayu;
	}

	internal sealed class LTC
	{
		static internal LTC ayv;
	}

	internal sealed class LU
	{
		static protected internal LU ayw;
	}

	internal sealed class LUB
	{
		static protected internal LUB ayx;
	}

	internal sealed class LUC
	{
		static protected internal LUC ayy;
	}

	internal sealed class LV
	{
		static protected internal LV ayz;
	}

	internal sealed class LVB
	{
		static internal LVB aza;
	}

	internal sealed class LVC
	{
		static internal LVC azb;
	}

	internal sealed class LW
	{
		static protected internal LW azc;
	}

	internal sealed class LWB
	{
		static internal LWB azd;
	}

	internal sealed class LWC
	{
		static protected internal LWC aze;
	}

	internal sealed class LX
	{
		static internal LX azf;
	}

	internal sealed class LXB
	{
		static internal LXB azg;
	}

	internal sealed class LXC
	{
		static protected internal LXC azh;
	}

	internal sealed class LY
	{
		static internal LY azi;
	}

	internal sealed class LYB
	{
		static protected internal LYB azj;
	}

	internal sealed class LYC
	{
		static protected internal LYC azk;
	}

	internal sealed class LZ
	{
		static protected internal LZ azl;
	}

	internal sealed class LZB
	{
		static internal LZB azm;
	}

	internal sealed class LZC
	{
		static protected internal LZC azn;
	}

	/// <summary>
	/// Public enum backed by int, since no base type is given. A is 0 and B is 1 because neither
	/// has an explicit value. An unassigned field of type M, or default(M), therefore equals A. A
	/// cast such as (M)2 is allowed and yields a value that matches neither name, so a switch over
	/// M needs a default branch if arbitrary ints can reach it.
	/// </summary>
	public enum M
	{
		/// <summary>
		/// Value 0, also the value of any uninitialized M; inserting a new name before this one
		/// would shift A and B up by one and change what stored numbers mean.
		/// </summary>
		A,
		/// <summary>
		/// Value 1, one more than A; if other code persists or compares the numeric value,
		/// reordering these names changes results.
		/// </summary>
		B
	}

	internal sealed class MAB
	{
		static protected internal MAB azo;
	}

	internal sealed class MAC
	{
		static protected internal MAC azp;
	}

	internal sealed class MAD
	{
		static internal MAD azq;
	}

	internal sealed class MBB
	{
		static protected internal MBB azr;
	}

	internal sealed class MBC
	{
		static protected internal MBC azs;
	}

	internal sealed class MBD
	{
		static protected internal MBD azt;
	}

	internal sealed class MCB
	{
		static protected internal MCB azu;
	}

	internal sealed class MCC
	{
		static protected internal MCC azv;
	}

	internal sealed class MCD
	{
		static internal MCD azw;
	}

	internal sealed class MD
	{
		static internal MD azx;
	}

	internal sealed class MDB
	{
		static protected internal MDB azy;
	}

	internal sealed class MDC
	{
		static protected internal MDC azz;
	}

	internal sealed class ME
	{
		static internal ME baa;
	}

	internal sealed class MEB
	{
		static protected internal MEB bab;
	}

	internal sealed class MEC
	{
		static internal MEC bac;
	}

	internal sealed class MF
	{
		/// <summary>
		/// This class holds two separate static slots of the same type. Writing one leaves the
		/// other untouched. Both may point at the same instance or at different ones, so code that
		/// needs both must read each field by name.
		/// </summary>
		static protected internal MF bad;

		/// <summary>
		/// Second independent slot; null until assigned, like the first, and unaffected by writes
		/// to bad.
		/// </summary>
		static internal MF bae;
	}

	internal sealed class MFB
	{
		static protected internal MFB baf;
	}

	internal sealed class MFC
	{
		static protected internal MFC bag;
	}

	internal sealed class MG
	{
		static internal MG bah;
	}

	internal sealed class MGB
	{
		static protected internal MGB bai;
	}

	internal sealed class MGC
	{
		static protected internal MGC baj;
	}

	internal sealed class MH
	{
		static internal MH bak;
	}

	internal sealed class MHB
	{
		static protected internal MHB bal;
	}

	internal sealed class MHC
	{
		static protected internal MHC bam;
	}

	internal sealed class MI
	{
		static internal MI ban;
	}

	internal sealed class MIB
	{
		static internal MIB bao;
	}

	internal sealed class MIC
	{
		static internal MIC bap;
	}

	/// <summary>
	/// Two static slots again; here the internal one is declared first, which has no effect on
	/// behavior because static field declaration order only matters for initializers, and neither
	/// field has one.
	/// </summary>
	internal sealed class MJ
	{
		static internal MJ baq;

		/// <summary>
		/// Separate from baq; assigning baq = bar copies the reference, after which both fields
		/// point at one object until either is reassigned.
		/// </summary>
		static protected internal MJ bar;
	}

	internal sealed class MJB
	{
		static internal MJB bas;
	}

	internal sealed class MJC
	{
		static internal MJC bat;
	}

	internal sealed class MK
	{
		static internal MK bau;
	}

	internal sealed class MKB
	{
		static internal MKB bav;
	}

	internal sealed class MKC
	{
		static protected internal MKC baw;
	}

	internal sealed class ML
	{
		static internal ML bax;
	}

	internal sealed class MLB
	{
		static internal MLB bay;
	}

	internal sealed class MLC
	{
		static protected internal MLC baz;
	}

	internal sealed class MM
	{
		static internal MM bba;
	}

	internal sealed class MMB
	{
		static internal MMB bbb;
	}

	internal sealed class MMC
	{
		static internal MMC bbc;
	}

	internal sealed class MN
	{
		static protected internal MN bbd;
	}

	internal sealed class MNB
	{
		static internal MNB bbe;
	}

	internal sealed class MNC
	{
		static protected internal MNC bbf;
	}

	internal sealed class MO
	{
		static protected internal MO bbg;
	}

	internal sealed class MOB
	{
		static internal MOB bbh;
	}

	internal sealed class MOC
	{
		static internal MOC bbi;
	}

	internal sealed class MP
	{
		static internal MP bbj;
	}

	internal sealed class MPB
	{
		static internal MPB bbk;
	}

	internal sealed class MPC
	{
		static protected internal MPC bbl;
	}

	internal sealed class MQ
	{
		static internal MQ bbm;
	}

	internal sealed class MQB
	{
		static internal MQB bbn;
	}

	internal sealed class MQC
	{
		static internal MQC bbo;
	}

	internal sealed class MR
	{
		static protected internal MR bbp;
	}

	internal sealed class MRB
	{
		static internal MRB bbq;
	}

	internal sealed class MRC
	{
		static protected internal MRC bbr;
	}

	internal sealed class MS
	{
		static protected internal MS bbs;
	}

	internal sealed class MSB
	{
		static protected internal MSB bbt;
	}

	internal sealed class MSC
	{
		static internal MSC bbu;
	}

	internal sealed class MT
	{
		static protected internal MT bbv;
	}

	internal sealed class MTB
	{
		static protected internal MTB bbw;
	}

	internal sealed class MTC
	{
		static internal MTC bbx;
	}

	internal sealed class MU
	{
		static internal MU bby;
	}

	internal sealed class MUB
	{
		static protected internal MUB bbz;
	}

	internal sealed class MUC
	{
		static protected internal MUC bca;
	}

	internal sealed class MV
	{
		static protected internal MV bcb;
	}

	internal sealed class MVB
	{
		static internal MVB bcc;
	}

	internal sealed class MVC
	{
		static protected internal MVC bcd;
	}

	internal sealed class MW
	{
		static protected internal MW bce;
	}

	internal sealed class MWB
	{
		static internal MWB bcf;
	}

	internal sealed class MWC
	{
		static protected internal MWC bcg;
	}

	internal sealed class MX
	{
		static internal MX bch;
	}

	internal sealed class MXB
	{
		static protected internal MXB bci;
	}

	internal sealed class MXC
	{
		static internal MXC bcj;
	}

	internal sealed class MY
	{
		static internal MY bck;
	}

	internal sealed class MYB
	{
		static protected internal MYB bcl;
	}

	internal sealed class MYC
	{
		static protected internal MYC bcm;
	}

	internal sealed class MZ
	{
		static internal MZ bcn;
	}

	internal sealed class MZB
	{
		static protected internal MZB bco;
	}

	internal sealed class MZC
	{
		static internal MZC bcp;
	}

	internal sealed class NAB
	{
		static internal NAB bcq;
	}

	internal sealed class NAC
	{
		static protected internal NAC bcr;
	}

	internal sealed class NAD
	{
		static internal NAD bcs;
	}

	internal sealed class NBB
	{
		static internal NBB bct;
	}

	internal sealed class NBC
	{
		static protected internal NBC bcu;
	}

	internal sealed class NBD
	{
		static protected internal NBD bcv;
	}

	internal sealed class NCB
	{
		static internal NCB bcw;
	}

	internal sealed class NCC
	{
		static internal NCC bcx;
	}

	internal sealed class NCD
	{
		static internal NCD bcy;
	}

	internal sealed class ND
	{
		static internal ND bcz;
	}

	internal sealed class NDB
	{
		static protected internal NDB bda;
	}

	internal sealed class NDC
	{
		static protected internal NDC bdb;
	}

	internal sealed class NE
	{
		static internal NE bdc;
	}

	internal sealed class NEB
	{
		static protected internal NEB bdd;
	}

	internal sealed class NEC
	{
		static protected internal NEC bde;
	}

	internal sealed class NF
	{
		static protected internal NF bdf;
	}

	internal sealed class NFB
	{
		static protected internal NFB bdg;
	}

	internal sealed class NFC
	{
		static internal NFC bdh;
	}

	internal sealed class NG
	{
		static protected internal NG bdi;
	}

	internal sealed class NGB
	{
		static protected internal NGB bdj;
	}

	internal sealed class NGC
	{
		static protected internal NGC bdk;
	}

	internal sealed class NH
	{
		static internal NH bdl;
	}

	internal sealed class NHB
	{
		static protected internal NHB bdm;
	}

	internal sealed class NHC
	{
		static internal NHC bdn;
	}

	internal sealed class NI
	{
		static internal NI bdo;
	}

	internal sealed class NIB
	{
		static internal NIB bdp;
	}

	internal sealed class NIC
	{
		static protected internal NIC bdq;
	}

	internal sealed class NJ
	{
		static protected internal NJ bdr;
	}

	internal sealed class NJB
	{
		static internal NJB bds;
	}

	internal sealed class NJC
	{
		static protected internal NJC bdt;
	}

	internal sealed class NK
	{
		static protected internal NK bdu;
	}

	internal sealed class NKB
	{
		static internal NKB bdv;
	}

	internal sealed class NKC
	{
		static protected internal NKC bdw;
	}

	internal sealed class NL
	{
		static protected internal NL bdx;
	}

	internal sealed class NLB
	{
		static internal NLB bdy;
	}

	internal sealed class NLC
	{
		static internal NLC bdz;
	}

	internal sealed class NM
	{
		static protected internal NM bea;
	}

	internal sealed class NMB
	{
		static internal NMB beb;
	}

	internal sealed class NMC
	{
		static protected internal NMC bec;
	}

	internal sealed class NN
	{
		static internal NN bed;
	}

	internal sealed class NNB
	{
		static internal NNB bee;
	}

	internal sealed class NNC
	{
		static internal NNC bef;
	}

	internal sealed class NO
	{
		static protected internal NO beg;
	}

	internal sealed class NOB
	{
		static internal NOB beh;
	}

	internal sealed class NOC
	{
		static internal NOC bei;
	}

	internal sealed class NP
	{
		static protected internal NP bej;
	}

	internal sealed class NPB
	{
		static internal NPB bek;
	}

	internal sealed class NPC
	{
		static internal NPC bel;
	}

	internal sealed class NQ
	{
		static internal NQ bem;
	}

	internal sealed class NQB
	{
		static internal NQB ben;
	}

	internal sealed class NQC
	{
		static internal NQC beo;
	}

	internal sealed class NR
	{
		static internal NR bep;
	}

	internal sealed class NRB
	{
		static internal NRB beq;
	}

	internal sealed class NRC
	{
		static protected internal NRC ber;
	}

	internal sealed class NS
	{
		static protected internal NS bes;
	}

	internal sealed class NSB
	{
		static protected internal NSB bet;
	}

	internal sealed class NSC
	{
		static internal NSC beu;
	}

	internal sealed class NT
	{
		static protected internal NT bev;
	}

	internal sealed class NTB
	{
		static internal NTB bew;
	}

	internal sealed class NTC
	{
		static protected internal NTC bex;
	}

	/// <summary>
	/// Two static slots of type NU; comparing them with == tells whether they hold the same
	/// instance, and is true when both are still null.
	/// </summary>
	internal sealed class NU
	{
		static internal NU bey;

		static protected internal NU bez;
	}

	internal sealed class NUB
	{
		static protected internal NUB bfa;
	}

	internal sealed class NUC
	{
		static internal NUC bfb;
	}

	internal sealed class NV
	{
		static protected internal NV bfc;
	}

	internal sealed class NVB
	{
		static protected internal NVB bfd;
	}

	internal sealed class NVC
	{
		static internal NVC bfe;
	}

	internal sealed class NW
	{
		static protected internal NW bff;
	}

	internal sealed class NWB
	{
		static internal NWB bfg;
	}

	internal sealed class NWC
	{
		static internal NWC bfh;
	}

	internal sealed class NX
	{
		static protected internal NX bfi;
	}

	internal sealed class NXB
	{
		static protected internal NXB bfj;
	}

	internal sealed class NXC
	{
		static protected internal NXC bfk;
	}

	internal sealed class NY
	{
		static protected internal NY bfl;
	}

	internal sealed class NYB
	{
		static protected internal NYB bfm;
	}

	internal sealed class NYC
	{
		static protected internal NYC bfn;
	}

	internal sealed class NZ
	{
		static internal NZ bfo;
	}

	internal sealed class NZB
	{
		static protected internal NZB bfp;
	}

	internal sealed class NZC
	{
		static internal NZC bfq;
	}

	/// <summary>
	/// Public delegate with the usual sender-plus-arguments shape and no return value. A delegate
	/// of this type can hold several methods, which are called in the order they were combined. An
	/// exception thrown by one handler stops the handlers after it. Invoking a null O throws, so
	/// callers typically use ?.Invoke. Because O is public, the language requires the parameter
	/// type N to be public as well.
	/// </summary>
	public delegate void O(object sender, N e);

	internal sealed class OAB
	{
		static internal OAB bfr;
	}

	internal sealed class OAC
	{
		static protected internal OAC bfs;
	}

	internal sealed class OAD
	{
		static protected internal OAD bft;
	}

	internal sealed class OBB
	{
		static protected internal OBB bfu;
	}

	internal sealed class OBC
	{
		static protected internal OBC bfv;
	}

	internal sealed class OBD
	{
		static protected internal OBD bfw;
	}

	internal sealed class OCB
	{
		static internal OCB bfx;
	}

	internal sealed class OCC
	{
		static protected internal OCC bfy;
	}

	internal sealed class OCD
	{
		static internal OCD bfz;
	}

	internal sealed class OD
	{
		static internal OD bga;
	}

	internal sealed class ODB
	{
		static protected internal ODB bgb;
	}

	internal sealed class ODC
	{
		static internal ODC bgc;
	}

	internal sealed class OE
	{
		static internal OE bgd;
	}

	internal sealed class OEB
	{
		static protected internal OEB bge;
	}

	internal sealed class OEC
	{
		static internal OEC bgf;
	}

	internal sealed class OF
	{
		static protected internal OF bgg;
	}

	internal sealed class OFB
	{
		static protected internal OFB bgh;
	}

	internal sealed class OFC
	{
		static protected internal OFC bgi;
	}

	internal sealed class OG
	{
		static protected internal OG bgj;
	}

	internal sealed class OGB
	{
		static protected internal OGB bgk;
	}

	internal sealed class OGC
	{
		static protected internal OGC bgl;
	}

	internal sealed class OH
	{
		static protected internal OH bgm;
	}

	internal sealed class OHB
	{
		static protected internal OHB bgn;
	}

	internal sealed class OHC
	{
		static protected internal OHC bgo;
	}

	internal sealed class OI
	{
		static internal OI bgp;
	}

	internal sealed class OIB
	{
		static internal OIB bgq;
	}

	internal sealed class OIC
	{
		static internal OIC bgr;
	}

	internal sealed class OJ
	{
		static protected internal OJ bgs;
	}

	internal sealed class OJB
	{
		static internal OJB bgt;
	}

	internal sealed class OJC
	{
		static protected internal OJC bgu;
	}

	internal sealed class OK
	{
		static protected internal OK bgv;
	}

	internal sealed class OKB
	{
		static internal OKB bgw;
	}

	internal sealed class OKC
	{
		static internal OKC bgx;
	}

	internal sealed class OL
	{
		static protected internal OL bgy;
	}

	internal sealed class OLB
	{
		static internal OLB bgz;
	}

	internal sealed class OLC
	{
		static internal OLC bha;
	}

	internal sealed class OM
	{
		static protected internal OM bhb;
	}

	internal sealed class OMB
	{
		static internal OMB bhc;
	}

	internal sealed class OMC
	{
		static protected internal OMC bhd;
	}

	internal sealed class ON
	{
		static internal ON bhe;
	}

	internal sealed class ONB
	{
		static internal ONB bhf;
	}

	internal sealed class ONC
	{
		static internal ONC bhg;
	}

	internal sealed class OO
	{
		static protected internal OO bhh;
	}

	internal sealed class OOB
	{
		static internal OOB bhi;
	}

	internal sealed class OOC
	{
		static protected internal OOC bhj;
	}

	internal sealed class OP
	{
		static protected internal OP bhk;
	}

	internal sealed class OPB
	{
		static internal OPB bhl;
	}

	internal sealed class OPC
	{
		static protected internal OPC bhm;
	}

	internal sealed class OQ
	{
		static internal OQ bhn;
	}

	internal sealed class OQB
	{
		static internal OQB bho;
	}

	internal sealed class OQC
	{
		static internal OQC bhp;
	}

	internal sealed class OR
	{
		static internal OR bhq;
	}

	internal sealed class ORB
	{
		static internal ORB bhr;
	}

	internal sealed class ORC
	{
		static internal ORC bhs;
	}

	internal sealed class OS
	{
		static protected internal OS bht;
	}

	internal sealed class OSB
	{
		static internal OSB bhu;
	}

	internal sealed class OSC
	{
		static protected internal OSC bhv;
	}

	internal sealed class OT
	{
		static protected internal OT bhw;
	}

	internal sealed class OTB
	{
		static internal OTB bhx;
	}

	internal sealed class OTC
	{
		static internal OTC bhy;
	}

	internal sealed class OU
	{
		static protected internal OU bhz;
	}

	internal sealed class OUB
	{
		static protected internal OUB bia;
	}

	internal sealed class OUC
	{
		static internal OUC bib;
	}

	internal sealed class OV
	{
		static internal OV bic;
	}

	internal sealed class OVB
	{
		static protected internal OVB bid;
	}

	internal sealed class OVC
	{
		static internal OVC bie;
	}

	internal sealed class OW
	{
		static protected internal OW bif;
	}

	internal sealed class OWB
	{
		static internal OWB big;
	}

	internal sealed class OWC
	{
		static protected internal OWC bih;
	}

	internal sealed class OX
	{
		static protected internal OX bii;
	}

	internal sealed class OXB
	{
		static protected internal OXB bij;
	}

	internal sealed class OXC
	{
		static protected internal OXC bik;
	}

	internal sealed class OY
	{
		static protected internal OY bil;
	}

	internal sealed class OYB
	{
		static protected internal OYB bim;
	}

	internal sealed class OYC
	{
		static internal OYC bin;
	}

	internal sealed class OZ
	{
		static protected internal OZ bio;
	}

	/// <summary>
	/// Two static slots; bip is protected internal and biq internal, which in a sealed class gives
	/// them identical reach across this assembly.
	/// </summary>
	internal sealed class OZB
	{
		static protected internal OZB bip;

		/// <summary>
		/// Independent of bip; clearing one to null does not release an instance still referenced
		/// by the other.
		/// </summary>
		static internal OZB biq;
	}

	internal sealed class OZC
	{
		static internal OZC bir;
	}

	internal sealed class PAB
	{
		static internal PAB bis;
	}

	internal sealed class PAC
	{
		static protected internal PAC bit;
	}

	internal sealed class PAD
	{
		static protected internal PAD biu;
	}

	internal sealed class PBB
	{
		static protected internal PBB biv;
	}

	internal sealed class PBC
	{
		static protected internal PBC biw;
	}

	internal sealed class PBD
	{
		static protected internal PBD bix;
	}

	internal sealed class PCB
	{
		static internal PCB biy;
	}

	internal sealed class PCC
	{
		static internal PCC biz;
	}

	internal sealed class PCD
	{
		static protected internal PCD bja;
	}

	internal sealed class PD
	{
		static internal PD bjb;
	}

	internal sealed class PDB
	{
		static protected internal PDB bjc;
	}

	internal sealed class PDC
	{
		static internal PDC bjd;
	}

	internal sealed class PE
	{
		static internal PE bje;
	}

	internal sealed class PEB
	{
		static protected internal PEB bjf;
	}

	internal sealed class PEC
	{
		static internal PEC bjg;
	}

	internal sealed class PF
	{
		static protected internal PF bjh;
	}

	internal sealed class PFB
	{
		static protected internal PFB bji;
	}

	internal sealed class PFC
	{
		static protected internal PFC bjj;
	}

	/// <summary>
	/// Holds two static slots of type PG; neither is assigned by an initializer, so both start null
	/// when the type is first touched.
	/// </summary>
	internal sealed class PG
	{
		static internal PG bjk;

		static protected internal PG bjl;
	}

	internal sealed class PGB
	{
		static protected internal PGB bjm;
	}

	internal sealed class PGC
	{
		static protected internal PGC bjn;
	}

	internal sealed class PH
	{
		static internal PH bjo;
	}

	internal sealed class PHB
	{
		static protected internal PHB bjp;
	}

	internal sealed class PHC
	{
		static protected internal PHC bjq;
	}

	internal sealed class PI
	{
		static internal PI bjr;
	}

	internal sealed class PIB
	{
		static internal PIB bjs;
	}

	internal sealed class PIC
	{
		static internal PIC bjt;
	}

	internal sealed class PJ
	{
		static protected internal PJ bju;
	}

	internal sealed class PJB
	{
		static internal PJB bjv;
	}

	internal sealed class PJC
	{
		static protected internal PJC bjw;
	}

	internal sealed class PK
	{
		static internal PK bjx;
	}

	internal sealed class PKB
	{
		static internal PKB bjy;
	}

	internal sealed class PKC
	{
		static internal PKC bjz;
	}

	internal sealed class PL
	{
		static protected internal PL bka;
	}

	internal sealed class PLB
	{
		static internal PLB bkb;
	}

	internal sealed class PLC
	{
		static protected internal PLC bkc;
	}

	internal sealed class PM
	{
		static protected internal PM bkd;
	}

	internal sealed class PMB
	{
		static internal PMB bke;
	}

	internal sealed class PMC
	{
		static protected internal PMC bkf;
	}

	internal sealed class PN
	{
		static internal PN bkg;
	}

	internal sealed class PNB
	{
		static internal PNB bkh;
	}

	internal sealed class PNC
	{
		static protected internal PNC bki;
	}

	internal sealed class PO
	{
		static protected internal PO bkj;
	}

	internal sealed class POB
	{
		static internal POB bkk;
	}

	internal sealed class POC
	{
		static protected internal POC bkl;
	}

	internal sealed class PP
	{
		static protected internal PP bkm;
	}

	internal sealed class PPB
	{
		static internal PPB bkn;
	}

	internal sealed class PPC
	{
		static protected internal PPC bko;
	}

	internal sealed class PQ
	{
		static internal PQ bkp;
	}

	internal sealed class PQB
	{
		static internal PQB bkq;
	}

	internal sealed class PQC
	{
		static internal PQC bkr;
	}

	internal sealed class PR
	{
		static protected internal PR bks;
	}

	internal sealed class PRB
	{
		static protected internal PRB bkt;
	}

	internal sealed class PRC
	{
		static internal PRC bku;
	}

	internal sealed class PS
	{
		static protected internal PS bkv;
	}

	internal sealed class PSB
	{
		static protected internal PSB bkw;
	}

	internal sealed class PSC
	{
		static internal PSC bkx;
	}

	internal sealed class PT
	{
		static protected internal PT bky;
	}

	internal sealed class PTB
	{
		static internal PTB bkz;
	}

	internal sealed class PTC
	{
		static internal PTC bla;
	}

	internal sealed class PU
	{
		static protected internal PU blb;
	}

	internal sealed class PUB
	{
		static protected internal PUB blc;
	}

	internal sealed class PUC
	{
		static protected internal PUC bld;
	}

	internal sealed class PV
	{
		static protected internal PV ble;
	}

	internal sealed class PVB
	{
		static protected internal PVB blf;
	}

	internal sealed class PVC
	{
		static internal PVC blg;
	}

	/// <summary>
	/// Two static slots again; a read of either from another thread without synchronization may
	/// observe an earlier value, since nothing here orders the writes.
	/// </summary>
	internal sealed class PW
	{
		static internal PW blh;

		static protected internal PW bli;
	}

	internal sealed class PWB
	{
		static protected internal PWB blj;
	}

	internal sealed class PWC
	{
		static protected internal PWC blk;
	}

	internal sealed class PX
	{
		static protected internal PX bll;
	}

	internal sealed class PXB
	{
		static protected internal PXB blm;
	}

	internal sealed class PXC
	{
		static internal PXC bln;
	}

	internal sealed class PY
	{
		static internal PY blo;
	}

	internal sealed class PYB
	{
		static protected internal PYB blp;
	}

	internal sealed class PYC
	{
		static protected internal PYC blq;
	}

	internal sealed class PZ
	{
		static protected internal PZ blr;
	}

	internal sealed class PZB
	{
		static protected internal PZB bls;
	}

	internal sealed class PZC
	{
		static protected internal PZC blt;
	}

	/// <summary>
	/// Another instance-free sealed class; like the rest, its only use is as the type of its own
	/// static field, and instances carry no data.
	/// </summary>
	internal sealed class QAB
	{
		static protected internal QAB blu;
	}

	internal sealed class QAC
	{
		static protected internal QAC blv;
	}

	internal sealed class QAD
	{
		static protected internal QAD blw;
	}

	internal sealed class QBB
	{
		static protected internal QBB blx;
	}

	internal sealed class QBC
	{
		static protected internal QBC bly;
	}

	internal sealed class QBD
	{
		static protected internal QBD blz;
	}

	internal sealed class QCB
	{
		static protected internal QCB bma;
	}

	internal sealed class QCC
	{
		static protected internal QCC bmb;
	}

	internal sealed class QCD
	{
		static protected internal QCD bmc;
	}

	internal sealed class QD
	{
		static internal QD bmd;
	}

	internal sealed class QDB
	{
		static protected internal QDB bme;
	}

	internal sealed class QDC
	{
		static protected internal QDC bmf;
	}

	internal sealed class QE
	{
		static internal QE bmg;
	}

	internal sealed class QEB
	{
		static protected internal QEB bmh;
	}

	internal sealed class QEC
	{
		static protected internal QEC bmi;
	}

	internal sealed class QF
	{
		static protected internal QF bmj;
	}

	internal sealed class QFB
	{
		static internal QFB bmk;
	}

	internal sealed class QFC
	{
		static protected internal QFC bml;
	}

	internal sealed class QG
	{
		static protected internal QG bmm;
	}

	internal sealed class QGB
	{
		static protected internal QGB bmn;
	}

	internal sealed class QGC
	{
		static protected internal QGC bmo;
	}

	internal sealed class QH
	{
		static internal QH bmp;
	}

	internal sealed class QHB
	{
		static internal QHB bmq;
	}

	/// <summary>
	/// Last class of the run; its protected internal field behaves as internal because QHC is
	/// sealed, and it stays null until assigned elsewhere in the assembly.
	/// </summary>
	internal sealed class QHC
	{
		static protected internal QHC bmr;
	}
}
