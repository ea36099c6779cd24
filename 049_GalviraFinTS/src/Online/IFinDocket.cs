/*
 * Receives docket entries made of an icon and text, plus trace text.
 */
namespace Galvira.FinTS.Online
{
public interface IFinDocket
{
	void Append(FinDocketIcon nIcon, string sText);

	void TraceAppend(string sText);
	void TraceAppendLine(string sText);
}


}// namespace Galvira.FinTS.Online
