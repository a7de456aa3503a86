Partial Module DBAccess
	Partial Friend NotInheritable Class w
        Public hh As OpenQA.Selenium.IWebElement
		Friend Function hi(condition As OpenQA.Selenium.IWebDriver) As Boolean
			Try
                hh = _Driver.FindElement(OpenQA.Selenium.By.Id("raceBasic"))
                ' Displayed can throw a stale-element error if the block is replaced after lookup;
                ' that returns false.
                Return hh.Displayed
            Catch e As OpenQA.Selenium.StaleElementReferenceException
                Return False
            Catch o As OpenQA.Selenium.NoSuchElementException
                ' Returning false keeps the wait polling instead of failing.
                Return False
            End Try
        End Function
    End Class
End Module
