-- Pharmacy store tables used by the re-order level updation page.
CREATE TABLE category (
    category_code varchar(20) PRIMARY KEY,
    category_name varchar(100) NOT NULL
);

CREATE TABLE item (
    item_code integer PRIMARY KEY,
    item_name varchar(100) NOT NULL,
    category_code varchar(20) NOT NULL REFERENCES category
);

-- Each store counter's day limits that pre-fill the page.
CREATE TABLE pharmacy_store_params (
    store_counter integer PRIMARY KEY,
    psn_min_days integer NOT NULL,
    psn_max_days integer NOT NULL,
    psn_remin_days integer NOT NULL,
    psn_remed_days integer NOT NULL,
    psn_remax_days integer NOT NULL
);

CREATE TABLE item_sale (
    store_counter integer NOT NULL,
    item_code integer NOT NULL REFERENCES item,
    sale_date date NOT NULL,
    quantity integer NOT NULL
);

-- The re-order levels that Save writes, one row per item and store counter.
CREATE TABLE item_reorder_level (
    store_counter integer NOT NULL,
    item_code integer NOT NULL REFERENCES item,
    min_qty integer NOT NULL,
    max_qty integer NOT NULL,
    reorder_min integer NOT NULL,
    reorder_medium integer NOT NULL,
    reorder_max integer NOT NULL,
    PRIMARY KEY (store_counter, item_code)
);
