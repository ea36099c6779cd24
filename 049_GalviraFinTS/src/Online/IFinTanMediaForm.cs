/*
 * Two selection contracts: each receives an owner window, a contact and an array, and returns a
 * value of the array's element type.
 */
namespace Galvira.FinTS.Online
{
public interface IFinTanMediaForm
{
	FinTanMedia GetTanMedia(object aOwnerWindow, FinContact aContact,
	                        FinTanMedia[] vTanMedias);
}

public interface IFinTanProcForm
{
	FinTanProcInfo GetTanProc(object aOwnerWindow, FinContact aContact,
	                          FinTanProcInfo[] vTanProcs);
}


}// namespace Galvira.FinTS.Online
