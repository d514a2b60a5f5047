<?xml version="1.0" encoding="utf-8"?>
<clsQUAREZO xmlns:xsi="http://www.w3.org/2001/XMLSchema-instance">
  <Version>1.1</Version>
  <Devices>
    <anyType xsi:type="clsDeviceSystem">
      <Display>
        <Width>320</Width>
        <Height>240</Height>
      </Display>
      <DPI_X>96</DPI_X>
      <DPI_Y>96</DPI_Y>
    </anyType>
  </Devices>
</clsQUAREZO>
